' Handles the posting actions of a purchase return form: applying the return to documents, posting
' or reposting it, unposting it, opening its journal entry, and pulling receipt lines into its
' grid. Most actions first run guard functions, and any guard that returns True stops the action.
' Each confirmed change ends by setting ARR_INDEX(8) to this return's index and clicking B_N,
' which reloads the record so the form shows the new status. Reposting recalculates tax and
' rewrites the detail and header before calling the posting procedure. The header and date
' controls feed both the dialogs and the stored procedures.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MyEditVendor(0) returning True cancels the action. Param is filled in a fixed order: module
    ''' code, vendor, return id, currency, the unrounded first rate, the three decimal settings, and
    ''' the second rate rounded to P_DEC_RATE_FOR. Reordering these changes what APP_DOC finds at
    ''' each position.
    ''' </summary>
    Public Sub Click_Apply()
        Try
            If MyEditVendor(0) Then Exit Sub
            Dim frm As New APP_DOC
            With frm
                .Param.Add("AP-RET")
                .Param.Add(Me.T_VEN.Text.Trim)
                .Param.Add(Me.T_ID.Text.Trim)
                .Param.Add(Me.T_CUR.Text.Trim)
                .Param.Add(ToDoubleNoRound(Me.T_RATE1.Text.Trim))
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_AMT_FUN)
                .Param.Add(P_DEC_RATE_FOR)
                .Param.Add(ToDouble(Me.T_RATE2.Text.Trim, P_DEC_RATE_FOR))
                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = Me.T_REF.Text.Trim
                .L_3.Text = Me.D_DATE.Value.Date.ToString("dd-MMM-yyyy")
                .L_4.Text = Me.T_VEN.Text.Trim & If(Me.T_VEN_NAME.Text.Trim <> "", " - " & Me.T_VEN_NAME.Text.Trim, "")
                .L_5.Text = Me.T_CLA.Text.Trim & If(Me.T_CLA_NAME.Text.Trim <> "", " - " & Me.T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(Me.T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_CLA.Text = Me.T_CLA.Text.Trim
                .T_CLA_NAME.Text = Me.T_CLA_NAME.Text.Trim
                .L_CUR1.Text = Me.T_CUR.Text.Trim
                .L_CUR2.Text = Me.T_CUR.Text.Trim
                .L_CUR3.Text = Me.T_CUR.Text.Trim
                .L_CUR4.Text = Me.T_CUR.Text.Trim : .D_DATE.Value = Me.D_DATE.Value
                ' The procedure returns several tables. Table 0 gives the method, table 1 gives
                ' the account id and name, and table 3 gives the amount shown in L_9. Table 2 is
                ' not read here.
                Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AP-RET", "P2", Me.T_VEN.Text.Trim, "P3", Me.T_ID.Text.Trim)
                If DS.Tables(0).Rows.Count > 0 Then .T_METH.Text = DS.Tables(0)(0)(0)
                ' In a single-line If, every statement after Then, including those after the
                ' colon, runs only when table 1 has a row. So the account id and name are set
                ' together or not at all.
                If DS.Tables(1).Rows.Count > 0 Then .T_ACC.Text = DS.Tables(1)(0)(0) : .T_ACC_NAME.Text = DS.Tables(1)(0)(1)
                If DS.Tables(3).Rows.Count > 0 Then
                    .L_9.Text = ToDoubleFormat(DS.Tables(3)(0)(0), P_DEC_AMT_FOR)
                Else
                    ' If table 3 has no row, L_9 shows the return's full total instead.
                    .L_9.Text = ToDoubleFormat(Me.T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                End If
                ' Only an OK result reloads the form. The reposition and the B_N click both sit
                ' inside the single-line If.
                If .ShowDialog = DialogResult.OK Then ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", Me.T_ID.Text.Trim, "") : Me.B_N.PerformClick()
            End With
        Catch ex As Exception
            ' Errors are reported as a message box and are not rethrown.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A tag of "POST" means a first posting of an Open return. Any other tag value is treated as a
    ''' repost of a Posted return.
    ''' </summary>
    Public Sub Click_Post()
        Try
            If Me.M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.FrmRep, Permission.Post, UCase(Me.Name)) Then Exit Sub
                ' If the return is not Open, the method ends without any message.
                If Exist("dorvolio_ap_ret", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("purchase return", Me.T_ID.Text.Trim, Me.D_DATE.Value.Date) Then Exit Sub
                    If SysNegativeMsg("AP-RET", Me.T_ID.Text.Trim, "POST") Then Exit Sub
                    If Loading_Message(MSG_TYPE.Ask, MSG_KEY.Post, "purchase return", Me.T_ID.Text.Trim) Then
                        ' The first posting procedure receives the return id, the user and five
                        ' arguments fixed at -1.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AP_RET_1", "P1", Me.T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1, "P7", -1)
                        MyLog(ModuleType.APPayment, ActionType.Post, Me.T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Info, MSG_KEY.Action, "Post")
                        ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", Me.T_ID.Text.Trim, "") : Me.B_N.PerformClick()
                    End If
                End If
            Else
                ' Reposting also requires the hide-cost check to pass, as does unposting below.
                If MyPermission(FrmRep.FrmRep, Permission.Repost, UCase(Me.Name)) Then Exit Sub
                If MyPermissionHideCost() Then Exit Sub
                If Exist("dorvolio_ap_ret", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("purchase return", Me.T_ID.Text.Trim, Me.D_DATE.Value.Date) Then Exit Sub
                    If Permission_Save(Me.C_TYPE.Text.Trim, "REPOST") Then Exit Sub
                    If Loading_Message(MSG_TYPE.Ask, MSG_KEY.Repost, "purchase return", Me.T_ID.Text.Trim) Then
                        ' Tax is recalculated before any totals are read, so the amounts saved
                        ' below come from the current grid.
                        Calculate_Tax()
                        ' A rate of zero or less becomes 1, so functional amounts copy the foreign
                        ' ones instead of collapsing to zero.
                        Dim Rate As Double = If(ToDoubleNoRound(Me.T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(Me.T_RATE1.Text.Trim()))
                        ' Each foreign amount is rounded to P_DEC_AMT_FOR, multiplied by the rate,
                        ' then rounded to P_DEC_AMT_FUN. For example, a subtotal of 200.50 at rate
                        ' 4.1 gives 822.05.
                        Dim DOU_SUB As Double = ToDouble(ToDouble(Me.T_SUB.T_1.Text.Trim(), P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        Dim DOU_DISDOL As Double = ToDouble(ToDouble(Me.T_DISC.T_1.Text.Trim(), P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        Dim DOU_TAXDOL As Double = ToDouble(ToDouble(Me.T_VAT.T_1.Text.Trim(), P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        Dim DOU_TAXDOL1 As Double = ToDouble(ToDouble(Me.T_WHT.T_1.Text.Trim(), P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        Dim DOU_NET As Double = ToDouble(ToDouble(Me.T_TOTAL.T_1.Text.Trim(), P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        ' The detail rows are written before the header and before the second
                        ' posting procedure runs.
                        Insert_Detail(Me.T_ID.Text.Trim)
                        ' The header keeps foreign amounts alongside the functional ones computed
                        ' above. Both dates get the current time of day appended. TXT_HIDE(0), (1)
                        ' and (2) supply the three percentage columns.
                        UpdateTable("dorvolio_ap_ret", {"var_id", "=", Me.T_ID.Text.Trim}, _
                                "var_type", Me.C_TYPE.Text.Trim, _
                                "var_venid", Me.T_VEN.Text.Trim, _
                                "var_claid", Me.T_CLA.Text.Trim, _
                                "var_term", Me.T_TERM.Text.Trim, _
                                "var_ref", Me.T_REF.Text.Trim, _
                                "var_desc", Me.T_REM.Text.Trim, _
                                "var_modify", UID, _
                                "dat_modify", Now, _
                                "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                "dat_due", Me.D_DUE.Value.Date.Add(Now.TimeOfDay), _
                                "dou_sub", ToDouble(Me.T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                "dou_disper", ToDouble(Me.TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), _
                                "dou_disdol", ToDouble(Me.T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                "dou_taxper", ToDouble(Me.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), _
                                "dou_taxdol", ToDouble(Me.T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                "dou_taxper1", ToDouble(Me.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), _
                                "dou_taxdol1", ToDouble(Me.T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                "dou_net", ToDouble(Me.T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                "var_cur", Me.T_CUR.Text.Trim, _
                                "dou_rate", ToDoubleNoRound(Me.T_RATE1.Text.Trim), _
                                "dou_rate1", ToDouble(Me.T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                                "dou_funsub", DOU_SUB, _
                                "dou_fundisdol", DOU_DISDOL, _
                                "dou_funtaxdol", DOU_TAXDOL, _
                                "dou_funtaxdol1", DOU_TAXDOL1, _
                                "dou_funnet", DOU_NET)
                        ' This procedure is shared with unposting, where P3 is 0 instead of 1.
                        ' Payment status is refreshed after it runs, using the return's currency.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AP_RET_2", "P1", Me.T_ID.Text.Trim, "P2", UID, "P3", 1)
                        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-RET", "P2", Me.T_ID.Text.Trim, "P3", Me.T_CUR.Text.Trim)
                        MyLog(ModuleType.APPayment, ActionType.Repost, Me.T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Info, MSG_KEY.Action, "Repost")
                        ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", Me.T_ID.Text.Trim, "") : Me.B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unposting is allowed only for a Posted return. It also requires MyEditVendor(1) to pass.
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.FrmRep, Permission.Post_Delete, UCase(Me.Name)) Then Exit Sub
            If MyPermissionHideCost() Then Exit Sub
            If Exist("dorvolio_ap_ret", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                If SysLockPeriod("purchase return", Me.T_ID.Text.Trim, Me.D_DATE.Value.Date) Then Exit Sub
                If MyEditVendor(1) Then Exit Sub
                If Loading_Message(MSG_TYPE.Ask, MSG_KEY.Delete_Post, "purchase return", Me.T_ID.Text.Trim) Then
                    ExecuteProcedue("DORVOLIO_PRO_POST_AP_RET_2", "P1", Me.T_ID.Text.Trim, "P2", UID, "P3", 0)
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-RET", "P2", Me.T_ID.Text.Trim, "P3", Me.T_CUR.Text.Trim)
                    MyLog(ModuleType.APPayment, ActionType.PostDelete, Me.T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Info, MSG_KEY.Action, "Delete Posted Transaction")
                    ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", Me.T_ID.Text.Trim, "") : Me.B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The permission checked is View on the journal entry form, not on this form. This method has
    ''' no Try, so errors propagate to the caller.
    ''' </summary>
    Public Sub Click_View()
        If MyPermission(FrmRep.FrmRep, Permission.View, "GL_JE") Then Exit Sub
        ' A row comes back only when the return is Posted. A null journal id is read as 0.
        Dim DT As DataTable = GetTable("dorvolio_ap_ret T", "COALESCE(T.int_jid, 0)", Nothing, {"T.var_id", "=", Me.T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            ' An open GL_JE window is reused if one exists, otherwise a new one is created. In
            ' both cases it becomes a child of F and is moved to the journal via ARR_INDEX(31) and
            ' B_N.
            Dim Frm As Form = GetChild("GL_JE", "GL_JE") : Dim Ctrl As GL_JE = Nothing
            If IsNothing(Frm) Then Ctrl = New GL_JE() Else Ctrl = Frm
            With Ctrl
                .BringToFront() : .MdiParent = F : .Show() : ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", DT(0)(0), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub

    Public Sub Click_PO()
        Try
            Dim Ctrl As New SYS_GEN()
            With Ctrl
                .Text = "Finder - Purchase / Receive Inventory" : .ModuleId = "AP-IN"

                ' This selects grid rows whose COL_C1 tag is "TRUE" and whose COL_26 tag is empty.
                ' These rows are later cleared when new lines are loaded.
                Dim L_TAG As List(Of DataGridViewRow) = _
                    (From DR As DataGridViewRow In Me.DGV.Rows() _
                    Where DR.Cells("COL_C1").Tag = "TRUE" AndAlso DR.Cells("COL_26").Tag = "" _
                    Select DR).ToList()
                ' Each distinct COL_23 value among those rows is passed once to the finder's
                ' AP_IN_Filter.
                Call (From ITM In L_TAG Select ITM.Cells("COL_23").Value Distinct).ToList.ForEach(AddressOf .AP_IN_Filter)
                .T_VEN.Text = Me.T_VEN.Text.Trim : .T_VEN_NAME.Text = Me.T_VEN_NAME.Text.Trim
                If .ShowDialog() = DialogResult.OK Then
                    Me.T_VEN.Text = .T_VEN.Text.Trim : Me.T_VEN_NAME.Text = .T_VEN_NAME.Text.Trim
                    ' After the finder closes, the chosen vendor's term sets both T_TERM and the
                    ' due date, calculated from the document date.
                    Dim DT As DataTable = GetTable("dorvolio_mt_ven", "COALESCE(var_cur, ''), COALESCE(var_term, '')", Nothing, {"var_id", "=", Me.T_VEN.Text.Trim}, Nothing, Nothing)
                    If DT.Rows.Count > 0 Then
                        Me.T_TERM.Text = DT(0)(1)
                        Me.D_DUE.Value = SysDueDate(DT(0)(1), Me.D_DATE.Value.Date)
                        ' The vendor's currency is set before DORVOLIO_PRO_LOAD_ORDER, which receives
                        ' T_CUR as P4.
                        Me.T_CUR.Text = DT(0)(0) : Me.MyCurrency(2)
                    End If
                    ' The selected finder ids are joined into a quoted list. For example, A1 and
                    ' A2 become 'A1','A2'.
                    Dim LIST_Of_ST As List(Of String) = _
                        (From DR As DataGridViewRow In .DGV.Rows() _
                         Where DR.Cells("COL_C1").Tag = "TRUE" _
                         Select CStr(DR.Cells("COL_1").Value)).ToList : Dim STR_ST As String = "'" & String.Join("','", LIST_Of_ST) & "'"
                    ' P3 joins the return id and the user with a semicolon, so R001 and user 7
                    ' give "R001;7". The procedure runs even when nothing was selected.
                    Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AP-IN", "P2", STR_ST, "P3", Me.T_ID.Text.Trim & ";" & UID, "P4", Me.T_CUR.Text.Trim)
                    If LIST_Of_ST.Count > 0 Then
                        ' The first selected finder id becomes T_PO.
                        Me.T_PO.Text = (From DR As DataGridViewRow In .DGV.Rows() _
                         Where DR.Cells("COL_C1").Tag = "TRUE" _
                         Select CStr(DR.Cells("COL_1").Value)).ToList()(0)
                        ' Old tagged rows are cleared before the lines from table 1 are added.
                        ' Table 0 is not read, and totals are recomputed last.
                        L_TAG.ForEach(AddressOf Calculate_Clear)
                        Call (From DT_ROW As DataRow In DS.Tables(1).Rows Select DT_ROW).ToList.ForEach(AddressOf Add_Detail)
                        Calculate_Master()
                    End If
                End If
            End With
        Catch ex As Exception
            ' Unlike the other handlers, this one shows the error without the exception text.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Error)
        End Try
    End Sub

End Class
