' Handles the menu items and lookup buttons of the "cash advance request" form. Menu_Click sends
' each menu item to a Click_ routine. Posting, reposting and unposting each pass permission,
' period-lock and record-status checks, then run a stored procedure and write a log entry. Each
' then reloads the record by setting ARR_INDEX(OFFSET.CB_CAR) and clicking B_N. Button_Click opens
' lookup dialogs and copies the chosen row into the text boxes. Changing the account, the rate or
' the date reruns MyCurrency(2) and Calculate_Master, so the amounts follow the currency;
' T_ID.Text holds the record key that every routine reads.
Imports CustomClass
Partial Public Class CB_CAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' M_ACTION_1 does two jobs, chosen by its Tag: "POST" posts an Open record, and any other Tag
    ''' reposts a Posted record. In each guard below, a True result from MyPermission, SysLockPeriod
    ''' or Permission_Save ends the routine before anything is written.
    ''' </summary>
    Public Sub Click_Post()
        Try
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.GL_JE, Permission.Post, UCase(Me.Name)) Then Exit Sub
                If SysLockPeriod("cash advance request", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                ' The Exist check ties this branch to a record whose var_status is still "Open".
                ' If the record has no such row, the branch does nothing and shows no message.
                If Exist("dorvolio_cb_car", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    ' Nothing is posted unless Loading_Message returns True for this prompt.
                    If Loading_Message(MSG_TYPE.INF_MSG, MSG_KEY.INF_MSG_DATA_ALREADY_POSTED, New String() {"cash advance request", T_ID.Text.Trim}) Then
                        ' The first posting procedure gets P3 = -1. The reposting and unposting
                        ' paths instead call the _2 procedure with 1 and 0.
                        ExecuteProcedue("DORVOLIO_PRO_POST_CB_CAR_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1)
                        MyLog(ModuleType.CB_CAR, ActionType.Posting, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.PRO_MSG, MSG_KEY.PRO_MSG_SUCCESSFUL_MESSAGE, New String() {"Posting"})
                        ' The position index is recomputed from the current ID before B_N is
                        ' clicked, so the form reloads the same record and shows its new status.
                        ' DR = OK lets the caller see that something changed.
                        ARR_INDEX(OFFSET.CB_CAR) = INDEX_NUM("dorvolio_cb_car", T_ID.Text.Trim, 1)
                        B_N.PerformClick()
                        DR = DialogResult.OK
                    End If
                End If
            Else
                ' Reposting is guarded by the RePost permission and also by Permission_Save,
                ' because this path writes the edited header fields back before posting again.
                If MyPermission(FrmRep.GL_JE, Permission.RePost, UCase(Me.Name)) Then Exit Sub
                If SysLockPeriod("cash advance request", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                If Permission_Save() Then Exit Sub
                ' Reposting needs the row to be in "Posted" status already.
                If Exist("dorvolio_cb_car", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If Loading_Message(MSG_TYPE.INF_MSG, MSG_KEY.INF_MSG_Data_Already_Reposted, New String() {"cash advance request", T_ID.Text.Trim}) Then
                        Dim DT As DataTable = Nothing

                        ' A rate of zero or less, or a blank one, is replaced by 1, so the
                        ' functional amount never drops to zero. For example, "0" becomes 1, while
                        ' "3.75" is kept as it is.
                        Dim Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                        Dim AMT As Double = ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR)
                        Dim FUNAMT As Double = ToDouble(AMT * Rate, P_DEC_AMT_FUN)

                        ' The header is written before the procedure runs, so the procedure works
                        ' on the values now on screen. dat_date and dat_due keep the picked
                        ' calendar date but take the current time of day.
                        UpdateTable("dorvolio_cb_car",
                           New Object() {"var_id", "=", T_ID.Text.Trim},
                           New Object() {
                           "var_type", C_TYPE.Text.Trim,
                           "var_accid", T_ACC.Text.Trim,
                           "var_preaccid", T_ACC_PRE.Text.Trim,
                           "var_empid", T_EMP.Text.Trim,
                           "var_claid", T_CLA.Text.Trim,
                           "var_ref", T_REF.Text.Trim,
                           "var_desc", T_DESC.Text.Trim,
                           "var_pmttype", T_METH.Text.Trim,
                           "var_pmtref", T_PMT_REF.Text.Trim,
                           "var_modify", UID,
                           "dat_modify", Now,
                           "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                           "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay),
                           "dou_amt", AMT,
                           "var_cur", T_CUR.Text.Trim,
                           "dou_rate", Rate,
                           "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                           "dou_funamt", FUNAMT
                           })
                        ' The procedure gets P3 = 1 for a repost. Unposting calls the same
                        ' procedure with 0.
                        ExecuteProcedue("DORVOLIO_PRO_POST_CB_CAR_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                        MyLog(ModuleType.CB_CAR, ActionType.RePosting, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.PRO_MSG, MSG_KEY.PRO_MSG_SUCCESSFUL_MESSAGE, New String() {"Repost"})
                        ARR_INDEX(OFFSET.CB_CAR) = INDEX_NUM("dorvolio_cb_car", T_ID.Text.Trim, 1)
                        B_N.PerformClick()
                        DR = DialogResult.OK
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception in either branch is shown as an error message and is not thrown
            ' further.
            Loading_Message(MSG_TYPE.ERR_MSG, MSG_KEY.Unexpected_Error_has_occureLSE_Error, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Unposts a record. It acts only when the row is in "Posted" status, and MyEditVendor(1)
    ''' returning True also stops it.
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.GL_JE, Permission.PostDelete, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_cb_car", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If SysLockPeriod("cash advance request", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                If MyEditVendor(1) Then Exit Sub

                If Loading_Message(MSG_TYPE.INF_MSG, MSG_KEY.INF_MSG_LBL_UNPOST, New String() {"cash advance request", T_ID.Text.Trim}) Then
                    ' The same procedure as reposting is called, with P3 = 0 to mark removal of
                    ' the posting.
                    ExecuteProcedue("DORVOLIO_PRO_POST_CB_CAR_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
                    MyLog(ModuleType.CB_CAR, ActionType.Delete_Posting, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.PRO_MSG, MSG_KEY.PRO_MSG_SUCCESSFUL_MESSAGE, New String() {"Delete Posted Transaction"})
                    ' The record is reloaded by its ID, so the form shows the status after
                    ' unposting.
                    ARR_INDEX(OFFSET.CB_CAR) = INDEX_NUM("dorvolio_cb_car", T_ID.Text.Trim, 1)
                    B_N.PerformClick()
                    DR = DialogResult.OK
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR_MSG, MSG_KEY.Unexpected_Error_has_occureLSE_Error, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Opens the journal entry linked to this record. int_jid is read only while the record is
    ''' Posted, and COALESCE turns a missing link into 0. If no row comes back, nothing opens.
    ''' </summary>
    Public Sub Click_View()
        If MyPermission(FrmRep.GL_JE, Permission.View, "GL_JE") Then Exit Sub
        Dim DT As DataTable = GetTable("dorvolio_cb_car T", "COALESCE(T.int_jid, 0)", Nothing, New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            Dim FRM_GL As Form = GetChild("GL_JE", "GL_JE")
            Dim Journal As GL_JE = Nothing
            ' An open GL_JE child is reused when GetChild finds one; otherwise a new form is made.
            If IsNothing(FRM_GL) Then Journal = New GL_JE Else Journal = FRM_GL

            With Journal
                .BringToFront()
                .MdiParent = F
                .Show()
                ' Setting the GL_JE index and then clicking its B_N moves the journal form to the
                ' entry whose key came from the first row.
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("dorvolio_gl_je", DT(0)(0), "")
                .B_N.PerformClick()
            End With

            ' When this form runs modally, it closes after handing over to the journal.
            If Modal Then
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the CB_CAC_HIS dialog with this record's ID and its amount decimal count as Params,
    ''' plus display labels. A code and name are joined with " - " only when the name is not blank.
    ''' For example, "E01" with a blank name shows just "E01".
    ''' </summary>
    Public Sub Click_History()
        Dim DG As New CB_CAC_HIS
        With DG
            .Params.Add(T_ID.Text.Trim)
            .Params.Add(P_DEC_AMT_FOR)
            .L_1.Text = T_ID.Text.Trim
            .L_2.Text = T_REF.Text.Trim
            .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
            .L_4.Text = T_EMP.Text.Trim & If(T_EMP_NAME.Text.Trim = "", "", " - " & T_EMP_NAME.Text.Trim)
            .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim = "", "", " - " & T_CLA_NAME.Text.Trim)
            .L_6.Text = ToDoubleFormat(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR)

            .L_CUR1.Text = T_CUR.Text.Trim
            .L_CUR2.Text = T_CUR.Text.Trim
            .L_CUR3.Text = T_CUR.Text.Trim
            .ShowDialog()
        End With
        ' ShowDialog does not dispose the form, so it is disposed here once it closes.
        DG.Dispose()
    End Sub
    ''' <summary>
    ''' Only M_T1 is acted on. It opens a CB_CAC form, or reuses one that is already open.
    ''' </summary>
    Public Sub Click_Transaction(ByVal sender As ToolStripMenuItem)
        If sender Is M_T1 Then
            If MyPermission(FrmRep.GL_JE, Permission.View, "CB_CAC") Then Exit Sub
            Dim Child As Form = GetChild("CB_CAC", "CB_CAC")
            Dim Clearance As CB_CAC = Nothing
            If IsNothing(Child) Then Clearance = New CB_CAC Else Clearance = Child
            With Clearance
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' M_NEW is clicked before MyGenerateFromSales, so the generated data goes into a
                ' fresh new entry.
                .M_NEW.PerformClick()
                .MyGenerateFromSales(T_ID.Text.Trim)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Each named menu item except M_CLOSE has its own branch, so M_CLOSE is the only handled item
    ''' that reaches the Else branch, which cancels and closes the form.
    ''' </summary>
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        M_NEW.Click, M_SAVE.Click, M_CLOSE.Click, M_DELETE.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, _
        M_ACTION_1.Click, M_ACTION_2.Click, M_VIEW.Click, M_ATTACH.Click, M_HISTORY.Click, M_T1.Click

        Try
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog receives the module name and record ID. After it closes,
            ' MyAttachFile is called with the "CB_CAR\<id>" path, the status text and the menu
            ' item.
            Dim DG As New MT.MT_UPLOAD
            With DG
                .Param.Add("CB_CAR")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("CB_CAR\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
            DG.Dispose()
        ElseIf sender Is M_HISTORY Then
            Click_History()
        ElseIf sender Is M_T1 Then
            Click_Transaction(sender)
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
        Catch ex As Exception
            ' Exceptions from any dispatched action are shown as an error message instead of being
            ' thrown further.
            Loading_Message(MSG_TYPE.ERR_MSG, MSG_KEY.Unexpected_Error_has_occureLSE_Error, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Each lookup dialog is given its procedure name and the current field value. On OK, cells of
    ''' the first selected row are copied back into the form.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles _
        B_ID.Click, B_ACC.Click, B_ACC_PRE.Click, B_CLA.Click, B_EMP.Click, _
    B_METH.Click, B_RATE.Click

        If sender Is B_ID Then
            Dim DG As New DIALOG
            With DG
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR"
                .Pro_Param.Add(T_ID.Text.Trim)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                    ' Picking a record by ID moves the form to it through ARR_INDEX and B_N, not
                    ' by filling the fields directly.
                    ARR_INDEX(OFFSET.CB_CAR) = INDEX_NUM("dorvolio_cb_car", DR.Cells(0).Value, 1)
                    B_N.PerformClick()
                End If
            End With
            DG.Dispose()
        ElseIf sender Is B_EMP Then
            Dim DG As New DIALOG
            With DG
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                ' With Pro_AddNew and the "TRUE" parameter, the dialog can return Yes, which opens
                ' the add-new routine instead of copying a row.
                .Pro_AddNew = True
                .Pro_Param.Add(T_EMP.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_EMP.Text = DR.Cells(0).Value
                        T_EMP_NAME.Text = DR.Cells(1).Value
                    Case DialogResult.Yes
                        MyAddNewEmployee()
                End Select
            End With
            DG.Dispose()
        ElseIf sender Is B_METH Then
            Dim DG As New DIALOG
            With DG
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                .Pro_Param.Add(T_METH.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_METH.Text = DR.Cells(0).Value
                    Case DialogResult.Yes
                        MyAddNewMethod()
                End Select
            End With
            DG.Dispose()
        ElseIf sender Is B_ACC Then
            Dim DG As New DIALOG
            With DG
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(T_ACC.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC.Text = DR.Cells(0).Value
                        T_ACC_NAME.Text = DR.Cells(1).Value
                        ' A new account brings its "Currency" column with it. The currency is then
                        ' refreshed and the totals recalculated, so the rate and functional amount
                        ' match the account.
                        T_CUR.Text = DR.Cells("Currency").Value
                        MyCurrency(2)
                        Calculate_Master()
                    Case DialogResult.Yes
                        MyAddNewAccount(T_ACC)
                End Select
            End With
            DG.Dispose()
        ElseIf sender Is B_ACC_PRE Then
            Dim DG As New DIALOG
            With DG
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(T_ACC_PRE.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC_PRE.Text = DR.Cells(0).Value
                        T_ACC_PRE_NAME.Text = DR.Cells(1).Value
                    Case DialogResult.Yes
                        MyAddNewAccount(T_ACC_PRE)
                End Select
            End With
            DG.Dispose()
        ElseIf sender Is B_CLA Then
            Dim DG As New DIALOG
            With DG
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                .Pro_Param.Add(T_CLA.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CLA.Text = DR.Cells(0).Value
                        T_CLA_NAME.Text = DR.Cells(1).Value
                    Case DialogResult.Yes
                        MyAddNewClass()
                End Select
            End With
            DG.Dispose()
        ElseIf sender Is B_RATE Then
            ' Opening the exchange-rate form needs Add permission on MT_EXC_RAT.
            If MyPermission(FrmRep.GL_JE, Permission.Add, "MT_EXC_RAT") Then Exit Sub
            Dim DG As New MT.MT_EXC_RAT
            With DG
                .D_DATE.Value = D_DATE.Value
                ' The date is set and the second list entry is checked before the form is shown.
                .C_LIST.SetItemChecked(1, True)
                ' The two TAB keystrokes are sent before ShowDialog, so the dialog receives them
                ' once its message loop is running.
                SendKeys.Send("{TAB}")
                SendKeys.Send("{TAB}")
                .Param.Add(T_CUR.Text.Trim)
                ' Only an OK result refreshes the rate and totals.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End With
            DG.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the date picker refreshes the currency and totals, because the rate used can change
    ''' with the date.
    ''' </summary>
    Public Sub D_DATE_Leave(sender As Object, e As EventArgs) Handles D_DATE.Leave
        MyCurrency(2)
        Calculate_Master()
    End Sub

End Class
