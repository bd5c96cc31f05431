' Posts, reposts and unposts payment records on this form, opens the journal entry linked to a
' posted payment, starts refunds, and fills the form from an invoice. Each action returns early
' when MyPermission returns True. It then checks the record's status through Exist, checks
' SysLockPeriod and asks for confirmation before running stored procedures. After a change it logs
' the action, shows a message, stores INDEX_NUM for the record in ARR_INDEX(10) and clicks B_N, so
' every successful action ends by reloading the same payment.
Imports CustomClass.CustomModule
Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

#Region "Validate"

    Public Sub Click_Post()
        Try
            ' The tag chooses the branch. "POST" posts a record whose status is Open. Any other
            ' tag value takes the repost branch, which requires status Posted.
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.INTER, Permission.Create, UCase(Name)) Then Exit Sub
                ' X is False unless a row with this id has status Open. In that case the method
                ' ends with no message.
                Dim X As Boolean = Exist("dorvolio_ap_py", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False)
                If X Then
                    If SysLockPeriod("payment", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If Loading_Message(MSG_TYPE.Confirmation, MSG_KEY.Post, "payment", T_ID.Text.Trim) Then
                        ' Runs only after the user confirms. The log entry, the success message
                        ' and the reload below follow only if the procedure raises no exception.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AP_PY_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1)
                        MyLog(ModuleType.Accounting, ActionType.Post, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Successful, MSG_KEY.Complete, "Post")
                        ' The next line clicks B_N. Storing this record's index first is the same
                        ' pair of steps used after every action in this file.
                        ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            Else
                If MyPermission(FrmRep.INTER, Permission.Update, UCase(Name)) Then Exit Sub
                ' A repost only runs on a record whose status is already Posted.
                Dim X As Boolean = Exist("dorvolio_ap_py", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False)
                If X Then
                    If SysLockPeriod("payment", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    ' The type-specific save check runs after the period lock. A True result ends
                    ' the method before the confirmation prompt.
                    If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub
                    If Loading_Message(MSG_TYPE.Confirmation, MSG_KEY.Repost, "payment", T_ID.Text.Trim) Then
                        ' Status is updated first. Then the details are inserted, the master row
                        ' is rewritten, and POST_AP_PY_2 is called with P3 = 1. Unposting calls
                        ' the same procedure with 0.
                        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-PY", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
                        Dim DIS, AMT, APP, NET, C_RATE As Double
                        ' A rate of zero, a negative rate or unparsable text falls back to 1, so
                        ' the functional amounts then equal the foreign ones.
                        C_RATE = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                        ' Each foreign amount is rounded to P_DEC_AMT_FOR, multiplied by the rate,
                        ' then rounded to P_DEC_AMT_FUN.
                        DIS = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * C_RATE, P_DEC_AMT_FUN)
                        AMT = ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * C_RATE, P_DEC_AMT_FUN)
                        APP = ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * C_RATE, P_DEC_AMT_FUN)
                        ' NET adds the three functional amounts, each already rounded, and rounds
                        ' again. For example, cash 100, discount 2 and applied 50 at rate 2 give
                        ' 200 + 4 + 100 = 304. The master update stores the foreign amounts
                        ' unrounded, but rounds dou_net to P_DEC_AMT_FOR.
                        NET = ToDouble(ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * C_RATE, P_DEC_AMT_FUN) + _
                                   ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * C_RATE, P_DEC_AMT_FUN) + _
                                   ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * C_RATE, P_DEC_AMT_FUN), P_DEC_AMT_FUN)

                        'Insert Detail
                        Insert_Detail(T_ID.Text.Trim)
                        'Update Master
                        UpdateTable("dorvolio_ap_py", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() { _
                                        "var_type", C_TYPE.Text.Trim, _
                                        "var_accid", T_ACC.Text.Trim, _
                                        "var_venid", T_VEN.Text.Trim, _
                                        "var_claid", T_CLA.Text.Trim, _
                                        "var_ref", T_REF.Text.Trim, _
                                        "var_desc", T_REM.Text.Trim, _
                                        "var_pmttype", T_METH.Text.Trim, _
                                        "var_pmtref", T_PMT_REF.Text.Trim, _
                                        "var_modify", UID, _
                                        "dat_modify", Now, _
                                        "dat_date", D_DATE.Value.Date + Now.TimeOfDay, _
                                        "dou_disc", ToDoubleNoRound(T_DISC.T_1.Text.Trim), _
                                        "dou_app", ToDoubleNoRound(T_APP.T_1.Text.Trim), _
                                        "dou_amt", ToDoubleNoRound(T_CASH.T_1.Text.Trim), _
                                        "dou_net", ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR), _
                                        "var_cur", T_CUR.Text.Trim, _
                                        "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                                        "dou_fundisc", DIS, _
                                        "dou_funamt", AMT, _
                                        "dou_funapp", APP, _
                                        "dou_funnet", NET, _
                                        "dou_funar", FUN_AR_NET})

                        'Call Post Procedure
                        ExecuteProcedue("DORVOLIO_PRO_POST_AP_PY_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                        ' Logging happens only after the details, the master row and the post
                        ' procedure have all run. An exception earlier skips the log and the
                        ' reload.
                        MyLog(ModuleType.Accounting, ActionType.Repost, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Successful, MSG_KEY.Complete, "Repost")
                        ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception ends here as a stop
            ' message. Steps that already ran are not undone by this method.
            Loading_Message(MSG_TYPE.Stop1, MSG_KEY.NoteEmpty, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unposting requires the Unpost permission, a Posted status, an open period and a False result
    ''' from MyEditVendor(1). It then runs POST_AP_PY_2 with P3 = 0.
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.INTER, Permission.Unpost, UCase(Name)) Then Exit Sub
            Dim X As Boolean = Exist("dorvolio_ap_py", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False)
            If X Then
                If SysLockPeriod("payment", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                If MyEditVendor(1) Then Exit Sub
                If Loading_Message(MSG_TYPE.Confirmation, MSG_KEY.Unpost, "payment", T_ID.Text.Trim) Then
                    ExecuteProcedue("DORVOLIO_PRO_POST_AP_PY_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
                    MyLog(ModuleType.Accounting, ActionType.Unpost, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Successful, MSG_KEY.Complete, "Delete Posted Transaction")
                    ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Stop1, MSG_KEY.NoteEmpty, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This method has no Try block, so exceptions from the query or from opening the form are not
    ''' caught here. It opens nothing unless the record is Posted.
    ''' </summary>
    Public Sub Click_View()
        If MyPermission(FrmRep.INTER, Permission.View, "GL_JE") Then Exit Sub
        ' COALESCE turns a missing journal id into 0. That 0 is then passed to INDEX_NUM.
        Dim DT As DataTable = GetTable("dorvolio_ap_py T", "COALESCE(T.int_jid, 0)", Nothing, New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            Dim frmU As Form = GetChild("GL_JE", "GL_JE")
            Dim JE As CustomClass.GL_JE = Nothing
            ' An open GL_JE child is reused; otherwise a new one is created. Assigning a Form
            ' variable to a GL_JE variable relies on implicit narrowing conversion.
            If IsNothing(frmU) Then JE = New CustomClass.GL_JE Else JE = frmU
            With JE
                .BringToFront()
                .MdiParent = F
                .Show()
                ' Slot 31 is set before the journal form's B_N is clicked. This mirrors the use of
                ' slot 10 for payments.
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", DT.Rows(0).Item(0), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub

    Public Sub Click_Refund()
        ' Refunds are offered only for the prepayment type. The comparison trims the text and
        ' ignores case; any other type shows a warning.
        If C_TYPE.Text.Trim.ToLower = "prepayment" Then
            If MyPermission(FrmRep.INTER, Permission.View, "AP_RF") Then Exit Sub
            ' A True result from MyEditVendor(0) stops the refund before any form is created.
            If MyEditVendor(0) Then Exit Sub
            'Get child
            Dim frmU As Form = GetChild("AP_RF", "AP_RF")
            ' Any open AP_RF child is closed, so the modal dialog below is the only instance.
            If Not IsNothing(frmU) Then frmU.Close()
            ' Inside this method, the local F hides any member with the same name.
            Dim F As New AP_RF
            With F
                .MinimizeBox = False
                .MaximizeBox = False
                .StartPosition = FormStartPosition.CenterScreen

                'Single Filed
                Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AP-PY", "P2", T_VEN.Text.Trim, "P3", T_ID.Text.Trim)
                ' Result tables 0, 1 and 3 are each read only when they have rows. Otherwise the
                ' matching field keeps its default.
                If DS.Tables(0).Rows.Count > 0 Then .T_METH.Text = DS.Tables(0).Rows(0).Item(0)
                If DS.Tables(1).Rows.Count > 0 Then .T_ACC.Text = DS.Tables(1).Rows(0).Item(0) : .T_ACC_NAME.Text = DS.Tables(1).Rows(0).Item(1)
                If DS.Tables(3).Rows.Count > 0 Then .T_AMT.T_1.Text = ToDoubleFormat(DS.Tables(3).Rows(0).Item(0), P_DEC_AMT_FOR)
                .C_TYPE.SelectedItem = "AP-PY"
                .M_SAVE.Tag = ""
                ' The id "***NEW***" marks the dialog as an unsaved record.
                .T_ID.Text = "***NEW***"
                .L_CUS.Text = "Vendor ID"
                .T_CUS.Text = T_VEN.Text.Trim
                .T_CUS_NAME.Text = T_VEN_NAME.Text.Trim
                .T_CLA.Text = T_CLA.Text.Trim
                .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim
                .T_CUR.Text = T_CUR.Text.Trim
                .T_AMT.T_2.Text = T_CUR.Text.Trim
                ' The type and the vendor lookup are disabled, so the refund stays tied to this
                ' payment's vendor.
                EnableCtrl(0, .C_TYPE, .T_CUS, .B_CUS)
                EnableCtrl(0, .M_DELETE, .M_ACTION, .M_VIEW, .M_ATTACH)
                .MyCurrency(2)
                ' Nine TAB keystrokes are queued before the dialog opens. Where focus lands
                ' depends on which window is active when they are processed.
                For I = 1 To 8
                    SendKeys.Send("{TAB}")
                Next
                SendKeys.Send("{TAB}")

                ' The dialog result is ignored. The dispose and the reload below run whatever the
                ' user chose.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                End If
            End With
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
            F.Dispose()
            ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", T_ID.Text.Trim, "")
            B_N.PerformClick()
        Else
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.TypeNotSupport, "Transaction Type")
        End If
    End Sub

    ''' <summary>
    ''' Only M_T1 acts; clicks from other menu items return at once.
    ''' </summary>
    Public Sub Click_Transaction(ByVal sender As System.Windows.Forms.ToolStripMenuItem)
        If Not sender Is M_T1 Then Exit Sub
        If MyPermission(FrmRep.INTER, Permission.View, "AP_RF") Then Exit Sub
        'Get child
        Dim frmU As Form = GetChild("AP_RF", "AP_RF")
        Dim RF As AP_RF = Nothing
        If IsNothing(frmU) Then RF = New AP_RF Else RF = frmU
        With RF
            .BringToFront()
            .MdiParent = F
            .Show()
            .WindowState = FormWindowState.Normal

            ' A new record is started before MyGenerateFromDocument, so generation fills a fresh
            ' document rather than the one last shown.
            .M_NEW.PerformClick()
            .MyGenerateFromDocument(T_ID.Text.Trim, "dorvolio_ap_py")
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Fills the vendor, class, currency and payment method from invoice P1. It then loads the
    ''' vendor's open lines and ticks the line for P1.
    ''' </summary>
    Public Sub MyGenerateFromSales(ByVal P1 As String)
        Try
            ' The grid is cleared before the lookup. If the invoice is not found, the grid stays
            ' empty while the header fields keep their values.
            DGV.Rows.Clear()
            Dim DT As DataTable = GetTable("DORVOLIO_AP_IN T1 " & _
                                            " LEFT JOIN DORVOLIO_MT_VEN T2 ON T1.var_venid = T2.var_id " & _
                                            " LEFT JOIN DORVOLIO_MT_CLA T4 ON T1.var_claid = T4.var_id", _
                                            "COALESCE(T1.var_cur, '') AS P_CUR, " & _
                                            "COALESCE(T2.var_pmttype, '') AS P_PMT_TYPE, " & _
                                            "COALESCE(T1.var_venid, '') AS P_CUS, " & _
                                            "COALESCE(T2.var_name, '') AS P_CUS_NAME, " & _
                                            "COALESCE(T1.var_claid, '') AS P_CLA, " & _
                                            "COALESCE(T4.var_name, '') AS P_CLA_NAME", Nothing, _
                                            New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            If DT.Rows.Count > 0 Then
                T_VEN.Text = DT.Rows(0).Item("P_CUS")
                T_VEN_NAME.Text = DT.Rows(0).Item("P_CUS_NAME")
                T_CLA.Text = DT.Rows(0).Item("P_CLA")
                T_CLA_NAME.Text = DT.Rows(0).Item("P_CLA_NAME")
                T_CUR.Text = DT.Rows(0).Item("P_CUR")
                T_METH.Text = DT.Rows(0).Item("P_PMT_TYPE")
                ' MyCurrency runs only after T_CUR is set from the invoice.
                MyCurrency(2)

                'Prepayment
                Load_Press(T_VEN.Text.Trim, "***NEW***")

                ' The line of invoice P1 is ticked for payment (column 10).
                Dim FNR = (From ROW As DataGridViewRow In DGV.Rows Where _
                           NullOK(ROW.Cells(0).Value) = P1).FirstOrDefault
                ' If P1 is not among the loaded lines, nothing is ticked, but the totals are still
                ' recalculated.
                If Not IsNothing(FNR) Then
                    DGV.CurrentCell = FNR.Cells(10)
                    FNR.Cells(10).Value = True
                End If
                Calculate_Master()
            End If
        Catch ex As Exception
            ' Unlike the other handlers, this message omits ex.Message, so the cause of a failure
            ' is not shown.
            Loading_Message(MSG_TYPE.Stop1, MSG_KEY.NoteEmpty)
        End Try
    End Sub

End Class
