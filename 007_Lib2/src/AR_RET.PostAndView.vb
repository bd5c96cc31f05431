' Runs the posting actions of a sale return form: posting an open record, reposting a posted one
' after rewriting its header and lines, removing a posting, opening its journal entry, loading
' lines from sale invoices through a finder, and starting a refund from the current record. Each
' action runs guard calls first, and any guard that returns True ends it. It then checks the
' record's status in dorvolio_ar_ret and asks for confirmation before calling stored procedures
' and logging. Post, repost and delete-post finish by setting ARR_INDEX for this form from
' INDEX_NUM and clicking B_N.
Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

#Region "Post"
    Sub Click_Post()
        Try
            ' A Tag of "POST" picks the post branch; any other Tag value runs the repost branch.
            If M_ACTION_1.Tag = "POST" Then ' Post

                If MyPermission(FrmRep.TransactionPost, Permission.Post, UCase(Me.Name)) = True Then Exit Sub

                ' Posting goes ahead only when a row with this id has status Open; otherwise the
                ' routine ends without a message.
                If Exist("dorvolio_ar_ret", "var_status", _
                {"var_status", "=", "Open", "AND", _
                "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then

                    If SysLockPeriod("sale return", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub

                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.Post, {"sale return", T_ID.Text.Trim}) = True Then

                        ' Only the id and user are given real values; P3 to P7 are all passed as
                        ' -1.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AR_RET_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1, "P7", -1)

                        MyLog(ModuleType.ARModule, ActionType.Post, T_ID.Text.Trim)

                        Loading_Message(MSG_TYPE.Information, MSG_KEY.Save_Successful, {"Post"})

                        ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", T_ID.Text.Trim, "")

                        B_N.PerformClick()

                    End If


                End If

            Else ' Repost

                If MyPermission(FrmRep.TransactionPost, Permission.RePost, UCase(Me.Name)) = True Then Exit Sub

                ' Repost needs the record to be already Posted; an Open record falls through
                ' silently.
                If Exist("dorvolio_ar_ret", "var_status", _
                {"var_status", "=", "Posted", "AND", _
                "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then

                    If SysLockPeriod("sale return", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub

                    ' The repost right is checked against the transaction type chosen in C_TYPE.
                    If Permission_Save(C_TYPE.Text.Trim, "REPOST") = True Then Exit Sub

                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.Repost, {"sale return", T_ID.Text.Trim}) = True Then

                        ' Tax is recalculated first so the totals read below include it.
                        Calculate_Tax()

                        ' A rate of zero or less becomes 1, so functional amounts then equal the
                        ' foreign ones.
                        Dim RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))

                        ' Each amount is rounded to foreign decimals, multiplied by the rate, then
                        ' rounded to functional decimals; e.g. 100 at rate 4100 gives 410000, and
                        ' at rate 0 gives 100.
                        Dim dblSUB As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                        Dim dblDisDolr As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                        Dim dblVatDolr As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                        Dim dblWhtDolr As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                        Dim dblNet As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)

                        ' Lines are written before the header update and before the posting
                        ' procedure runs.
                        Insert_Detail(T_ID.Text.Trim)

                        ' The header keeps both foreign and functional amounts; the rate is stored
                        ' unrounded. The ship id is blank when T_SA is empty, and both dates get
                        ' the current time of day.
                        UpdateTable("dorvolio_ar_ret", {"var_id", "=", T_ID.Text.Trim}, _
                                    "var_type", C_TYPE.Text.Trim, _
                                    "var_cusid", T_CUS.Text.Trim, _
                                    "var_empid", T_EMP.Text.Trim, _
                                    "var_claid", T_CLA.Text.Trim, _
                                    "var_pricecode", T_PRI_COD.Text.Trim, _
                                    "var_term", T_TERM.Text.Trim, _
                                    "var_ref", T_REF.Text.Trim, _
                                    "var_desc", T_REM.Text.Trim, _
                                    "var_modify", UID, _
                                    "dat_modify", Now, _
                                    "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                    "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
                                    "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_disper", ToDouble(TXT_HIDE(table.H_DISPER).Text.Trim, P_DEC_PER_SYS), _
                                    "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_taxper", ToDouble(TXT_HIDE(table.H_VATPER).Text.Trim, P_DEC_PER_SYS), _
                                    "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_taxper1", ToDouble(TXT_HIDE(table.H_WHTPER).Text.Trim, P_DEC_PER_SYS), _
                                    "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                    "var_cur", T_CUR.Text.Trim, _
                                    "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                                    "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                                    "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(table.H_SA_ID).Text.Trim), _
                                    "var_shipaddr", T_SA_NAME.Text.Trim, _
                                    "dou_funsub", dblSUB, _
                                    "dou_fundisdol", dblDisDolr, _
                                    "dou_funtaxdol", dblVatDolr, _
                                    "dou_funtaxdol1", dblWhtDolr, _
                                    "dou_funnet", dblNet, _
                                    "var_po", T_PO.Text.Trim, _
                                    "var_so", T_SO.Text.Trim)

                        ' The same procedure serves repost with P3 = 1 and delete-post with P3 =
                        ' 0.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AR_RET_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)

                        ' Payment status is refreshed after the posting change, keyed by module,
                        ' id and currency.
                        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", _
                                        "P1", "AR-RET", _
                                        "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)

                        MyLog(ModuleType.ARModule, ActionType.RePost, T_ID.Text.Trim)

                        Loading_Message(MSG_TYPE.Information, MSG_KEY.Save_Successful, {"Repost"})

                        ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", T_ID.Text.Trim, "")

                        B_N.PerformClick()

                    End If


                End If

            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub
#End Region
#Region "Delete Post"
    Sub Click_Post_Delete()
        Try

            If MyPermission(FrmRep.TransactionPost, Permission.DeletePost, UCase(Me.Name)) = True Then Exit Sub

            If Exist("dorvolio_ar_ret", "var_status", _
            {"var_status", "=", "Posted", "AND", _
            "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                If SysLockPeriod("sale return", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub

                ' A True result from MyEditVendor(1) ends the routine before any change.
                If MyEditVendor(1) = True Then Exit Sub 'AllowEdit

                ' The negative check runs only for the "General Item Sale" type.
                If C_TYPE.Text.Trim = "General Item Sale" Then
                    If SysNegativeMsg("AR-RET", T_ID.Text.Trim, "DELETEPOST") = True Then Exit Sub
                End If
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.DeletePost, {"sale return", T_ID.Text.Trim}) = True Then

                    ' P3 = 0 makes the shared posting procedure remove the posting.
                    ExecuteProcedue("DORVOLIO_PRO_POST_AR_RET_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)

                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", _
                                        "P1", "AR-RET", _
                                        "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)

                    MyLog(ModuleType.ARModule, ActionType.UnPost, T_ID.Text.Trim)

                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Save_Successful, {"Delete Posted Transaction"})

                    ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", T_ID.Text.Trim, "")

                    B_N.PerformClick()

                End If

            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub
#End Region
#Region "View GL"
    Sub Click_View()
        If MyPermission(FrmRep.TransactionPost, Permission.View, "GL_JE") = True Then Exit Sub
        ' Reads the journal id of this record only if it is Posted; a null id comes back as 0.
        Dim dt As DataTable = GetTable("dorvolio_ar_ret T", "COALESCE(T.int_jid, 0)", Nothing, _
                                        {"T.var_id", "=", T_ID.Text.Trim, "AND", _
                                        "T.var_status", "=", "Posted"}, Nothing, Nothing)
        ' No posted row means nothing to open, so the routine ends quietly.
        If dt.Rows.Count <= 0 Then Exit Sub

        ' An open GL_JE child is reused; otherwise a new one is created.
        Dim MDI As Form = GetChild("GL_JE", "GL_JE")
        Dim OBJ_FORM As CustomClass.GL_JE = Nothing
        If IsNothing(MDI) Then
            OBJ_FORM = New CustomClass.GL_JE
        Else
            OBJ_FORM = CType(MDI, CustomClass.GL_JE)
        End If

        With OBJ_FORM
            .BringToFront()
            .MdiParent = F
            .Show()
            ' The journal index is set after Show and before B_N is clicked.
            ARR_INDEX(FormType.FormGL_JE) = INDEX_NUM("dorvolio_gl_je", dt(0)(0), "")
            .B_N.PerformClick()
        End With
    End Sub
#End Region
#Region "Load Purchase Order"
    Sub Click_PO()
        Try
            ' The Using block disposes the finder whether or not the dialog is confirmed.
            Using OBJ_FORM_FINDER As New CustomClass.SYS_GEN
            With OBJ_FORM_FINDER
                .Text = "Finder - Sale Invoice"
                .ModuleId = "AR-RET"

                ' The lines taken from a sale are captured before the finder opens. Their distinct
                ' invoices (Num) are preselected there, and these same rows are removed on
                ' return.
                Dim myDetailO As List(Of DataGridViewRow) = (From b In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(b.Cells("Num").Value) <> "").ToList()
                ' Each distinct invoice number already on the grid is preselected once in the
                ' finder.
                myDetailO.Select(Function(p) p.Cells("Num").Value).Distinct().ToList().ForEach(Sub(x) .SelectDocument(x))

                ' The current customer seeds the finder and is copied back only on OK.
                .T_VEN.Text = T_CUS.Text.Trim()
                .T_VEN_NAME.Text = T_CUS_NAME.Text.Trim()

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    T_CUS.Text = .T_VEN.Text.Trim
                    T_CUS_NAME.Text = .T_VEN_NAME.Text.Trim

                    ' Currency, price code and term come from the customer; if no row is found
                    ' they keep their old values.
                    Dim DT_CUS As DataTable = GetTable("dorvolio_mt_cus", "COALESCE(var_cur, ''), COALESCE(var_pricecode, ''), COALESCE(var_term, '')", Nothing, _
                                            {"var_id", "=", T_CUS.Text.Trim}, Nothing, Nothing)

                    If DT_CUS.Rows.Count > 0 Then
                        T_CUR.Text = DT_CUS(0)(0)
                        T_PRI_COD.Text = DT_CUS(0)(1)
                        T_TERM.Text = DT_CUS(0)(2)
                        ' The due date is worked out from the customer's term and the document
                        ' date.
                        D_DUE.Value = SysDueDate(DT_CUS(0)(2), D_DATE.Value.Date)
                        MyCurrency(2)
                    End If

                    ' Collects COL_1 of every row whose first cell is checked.
                    Dim DGVList As List(Of String) = (From b In .DGV.Rows.Cast(Of DataGridViewRow)() Where CBool(b.Cells(0).Value) = True Select CStr(b.Cells("COL_1").Value)).ToList()
                    ' The ids become one quoted list, e.g. A1 and A2 give 'A1','A2'. The procedure
                    ' is still called when nothing is checked, but its result is then not used.
                    Dim DTSET As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-RET", "P2", "'" & String.Join("','", DGVList) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
                    If DGVList.Count > 0 Then 'Order
                        ' PO and SO numbers come from the first checked row only.
                        Dim RWPO As DataGridViewRow = (From p In .DGV.Rows.Cast(Of DataGridViewRow)() Where CBool(p.Cells(0).Value) = True Select p).FirstOrDefault()
                        T_PO.Text = NullOK(RWPO.Cells("PO Number").Value)
                        T_SO.Text = NullOK(RWPO.Cells("SO Number").Value)
                        ' Old invoice lines are removed before the rows of the second result table
                        ' are added, so reloading replaces them.
                        myDetailO.ForEach(AddressOf RemoveDetailRow)
                        DTSET.Tables(1).Rows.Cast(Of DataRow)().ToList().ForEach(AddressOf AddPODetail)
                        ' Totals are recalculated once all new lines are in place.
                        Calculate_Master()
                    End If

                End If
            End With
            End Using
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Custom, {ex.Message})

        End Try
    End Sub
#End Region
#Region "Transaction"
    Sub Click_Transaction(sender As ToolStripMenuItem)
        ' Only the M_T1 item is handled; other senders do nothing.
        If sender Is M_T1 Then 'AR_RF
            If MyPermission(FrmRep.TransactionPost, Permission.View, "AR_RF") = True Then Exit Sub
            'AR_RF
            Dim MDI As Form = GetChild("AR_RF", "AR_RF")
            Dim F_AR_RF As AR_RF = Nothing
            If IsNothing(MDI) Then
                F_AR_RF = New AR_RF
            Else
                F_AR_RF = CType(MDI, AR_RF)
            End If
            With F_AR_RF
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' A new blank refund is started before it is filled from this return's id, so the
                ' generated data lands in a fresh record.
                .M_NEW.PerformClick()
                .MyGenerateFromDocument(T_ID.Text.Trim, "dorvolio_ar_ret")
            End With
        End If
    End Sub
#End Region
End Class
