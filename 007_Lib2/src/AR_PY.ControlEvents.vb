' Handles the events of the AR_PY payment form. The record buttons step through stored records and
' reload the form. Menu items dispatch to the form's Click_* routines. Lookup buttons and Enter in
' lookup boxes open a picker driven by a stored procedure name and its parameters, then copy the
' chosen row's cells back into the form. The payment-type combo reconfigures the detail grid. The
' form-level CTRL remembers which text box opened the inline picker, and TXT_GRID holds the grid's
' current editing text box. After a change that affects amounts, MyCurrency(2) always runs before
' Calculate_Master.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all four record buttons. Each MOVE_* call gets the same table, field,
    ''' ordering and condition state, plus this form's slot in OFFSET. The Else branch is reached
    ''' only by B_L, because only these four buttons are wired. Any exception is shown through
    ''' Loading_Message instead of escaping the event.
    ''' </summary>
    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.AR_PY, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.AR_PY, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                Call MOVE_N(TableName, Field, OrderBy, OFFSET.AR_PY, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.AR_PY, Ctr, Cond, 0)
            End If
            ' Reloads the form for whatever trimmed ID and payment type the text boxes hold after
            ' the move.
            Call Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Error_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other handlers here, this one has no Try, so an exception raised inside a Click_*
    ''' routine leaves the event handler unhandled.
    ''' </summary>
    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles _
     M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_AUTO.Click, _
     M_ACTION_1.Click, M_ACTION_2.Click, M_VIEW.Click, _
     M_PRINT.Click, _
     M_CREDIT_GLACC.Click, _
     M_T1.Click, M_ATTACH.Click, _
     M_CLOSE.Click

        If sender Is M_NEW Then
            Call Click_New()
        ElseIf sender Is M_SAVE Then
            Call Click_Save()
        ElseIf sender Is M_DELETE Then
            Call Click_Delete()
        ElseIf sender Is M_AUTO Then
            Call Click_Auto()
        ElseIf sender Is M_CREDIT_GLACC Then
            Call Click_Credit_GLAcc()
        ElseIf sender Is M_PRINT Then
            Call Click_Preview()
        ElseIf sender Is M_ACTION_1 Then
            Call Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Call Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Call Click_View()
        ElseIf sender Is M_T1 Then
            ' This is the only dispatch that passes the clicked menu item on to the routine it
            ' calls.
            Call Click_Transaction(sender)
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog receives the form key "AR_PY" and the current ID. MyAttachFile
            ' runs after the dialog closes, whatever result it returns.
            With New MT.MT_UPLOAD
                .Param.Add("AR_PY")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' Builds the attachment folder key from the form key and the ID. For ID "PY001"
                ' this gives "AR_PY\PY001".
                Call MyAttachFile("AR_PY\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' GridProperty runs first so that the type-specific grid flags below are applied on top of the
    ''' layout it sets.
    ''' </summary>
    Public Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        Dim CB As ComboBox = TryCast(sender, ComboBox)
        Call GridProperty("AR-PY", CB.Text.Trim, DGV)
        ' Resets the label to its default on every change, so only the Prepayment case needs to
        ' override it.
        L_ACC.Text = "Cash / Bank Acc. ID"
        Select Case CB.Text.Trim
            ' Invoice application works on a fixed set of rows: users cannot add or delete rows,
            ' and column 1 stays frozen while scrolling.
            Case "Apply to Sale Invoice"
                DGV.AllowUserToAddRows = False
                DGV.Columns(1).Frozen = True
                DGV.IsAllowUserToDeleteCells = False
                B_PAID.Enabled = False
            ' Prepayment is the only type that enables B_PAID.
            Case "Prepayment"
                L_ACC.Text = "Prepayment Acc. ID"
                DGV.AllowUserToAddRows = True
                DGV.IsAllowUserToDeleteCells = True
                B_PAID.Enabled = True
            Case Else
                DGV.AllowUserToAddRows = True
                DGV.IsAllowUserToDeleteCells = True
                B_PAID.Enabled = False
        End Select
        Call MyVisible(CB.Text.Trim)
        ' The default account is filled in only when the combo has focus. A change made while
        ' focus is elsewhere, such as setting the text in code, keeps the current account.
        If CB.Focused = True Then Call MyDefaultAccount()
    End Sub
    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     B_ID.Click, B_CUS.Click, B_EMP.Click, B_METH.Click, B_ACC.Click, _
     B_CLA.Click, B_PAID.Click, B_RATE.Click
        Try
            ' When the user picks a payment, the form's slot in ARR_INDEX is set to that ID's
            ' index. Clicking Next then loads the record through Pagination_Click, the same path
            ' the record buttons use.
            If sender Is B_ID Then
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_PY"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            ARR_INDEX(OFFSET.AR_PY) = INDEX_NUM("dorvolio_ar_py", .Cells(0).Value, "")
                            B_N.PerformClick()
                        End With
                    End If
                End With
            ElseIf sender Is B_CUS Then
                ' Pro_AddNew lets the picker close with Yes, which opens the new-customer form
                ' instead of selecting a row. On OK, the customer's ID, name, payment method and
                ' currency are copied from the chosen row. The rate is then refreshed, Load_Press
                ' is loaded for that customer and this payment, and the totals are recalculated,
                ' in that order.
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                T_CUS.Text = .Cells(0).Value
                                T_CUS_NAME.Text = .Cells(1).Value
                                T_METH.Text = .Cells("Payment Method").Value
                                T_CUR.Text = .Cells("Currency").Value
                                Call MyCurrency(2)
                                Call Load_Press(.Cells(0).Value, T_ID.Text.Trim)
                                Call Calculate_Master()
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            Call MyAddNewCustomer()
                    End Select
                End With
            ElseIf sender Is B_EMP Then
                ' Same pattern as the customer lookup, but this procedure takes an extra third
                ' parameter, "FALSE".
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .Pro_Param.Add("FALSE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                T_EMP.Text = .Cells(0).Value
                                T_EMP_NAME.Text = .Cells(1).Value
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            Call MyAddNewEmployee()
                    End Select
                End With
            ElseIf sender Is B_METH Then
                ' Only the method ID is copied back, because the method has no name box on this
                ' form.
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    .Pro_Param.Add(T_METH.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                T_METH.Text = .Cells(0).Value
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            Call MyAddNewMethod()
                    End Select
                End With
            ElseIf sender Is B_ACC Then
                ' The header account and class lookups pass Nothing to their add-new routines. The
                ' grid lookups pass the current row instead.
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                T_ACC.Text = .Cells(0).Value
                                T_ACC_NAME.Text = .Cells(1).Value
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            Call MyAddNewAccount(Nothing)
                    End Select
                End With
            ElseIf sender Is B_CLA Then
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                T_CLA.Text = .Cells(0).Value
                                T_CLA_NAME.Text = .Cells(1).Value
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            Call MyAddNewClass(Nothing)
                    End Select
                End With
            ElseIf sender Is B_PAID Then
                ' Opens the payment history form with the document type, the ID and the amount
                ' precision. It also fills the form's header labels from this form.
                With New AR_PY_HIS_2
                    .Params.Add("AR-PY")
                    .Params.Add(T_ID.Text.Trim)
                    .Params.Add(P_DEC_AMT_FOR)
                    .L_1.Text = T_ID.Text.Trim
                    .L_2.Text = T_REF.Text.Trim
                    .L_3.Text = D_DATE.Value.Date.ToString("dd-MMM-yyyy")
                    ' The " - name" suffix is added only when a name is present. With code "C01"
                    ' and a blank name, the label shows just "C01".
                    .L_4.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim = "", "", " - " & T_CUS_NAME.Text.Trim)
                    .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim = "", "", " - " & T_CLA_NAME.Text.Trim)
                    ' The total is the discount, the applied amount and the cash amount, each
                    ' parsed at P_DEC_AMT_FOR decimals. For example, 10, 200 and 90 give 300,
                    ' which is then formatted to the same precision.
                    .L_6.Text = ToDoubleFormat(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                    .L_CUR1.Text = T_CUR.Text.Trim
                    .L_CUR2.Text = T_CUR.Text.Trim
                    .L_CUR3.Text = T_CUR.Text.Trim
                    .ShowDialog()
                End With
            ElseIf sender Is B_RATE Then
                ' If MyPermission returns True, the handler ends before the exchange-rate form is
                ' created.
                If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.MT_EXC_RAT, CustomClass.CustomModule.Permission.Add, "MT_EXC_RAT") = True Then Exit Sub
                With New MT.MT_EXC_RAT
                    .D_DATE.Value = D_DATE.Value
                    ' Pre-checks list item 2. The two queued TAB keystrokes are processed by
                    ' whichever window is active when messages are next pumped, which here is once
                    ' the modal dialog is running.
                    .C_LIST.SetItemChecked(2, True)
                    SendKeys.Send("{TAB}")
                    SendKeys.Send("{TAB}")
                    .Param.Add(T_CUR.Text.Trim)
                    ' On OK, the rate is reloaded and the totals recalculated, in the same order
                    ' as after a customer pick.
                    If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        Call MyCurrency(2)
                        Call Calculate_Master()

                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Error_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the date box runs the same rate-then-totals pair used after a customer or rate
    ''' change.
    ''' </summary>
    Public Sub D_DATE_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles D_DATE.Leave
        Call MyCurrency(2)
        Call Calculate_Master()
    End Sub
    ''' <summary>
    ''' BTN_GRID.Tag names the column the button serves. The button acts on the row of the grid's
    ''' current cell, so a current cell must exist.
    ''' </summary>
    Public Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Dim TXTR As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
        Select Case BTN_GRID.Tag
            Case "Account Id"
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(TXTR.Cells("Account Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                TXTR.Cells("Account Id").Value = .Cells(0).Value
                                TXTR.Cells("Account Name").Value = .Cells(1).Value
                                ' A new account line takes its class from the header when it is
                                ' the first row. Later rows copy the class of the row above, so
                                ' row 3 gets row 2's Class Id.
                                If TXTR.Index = 0 Then
                                    TXTR.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    With DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                        TXTR.Cells("Class Id").Value = .Cells("Class Id").Value
                                    End With
                                End If
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            ' Passes the row itself, where the header account button passes
                            ' Nothing.
                            Call MyAddNewAccount(TXTR)
                    End Select
                End With
            Case "Description"
                Dim TXTC As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                ' The description editor opens with the cell's value after NullOK, with trailing
                ' spaces trimmed. On OK, the edited text is written back, also trimmed at the end
                ' only.
                With New DESC(NullOK(TXTC.Value).TrimEnd)
                    If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        TXTC.Value = .T_DESC.Text.TrimEnd()
                    End If
                End With
            Case "Class Id"
                With New DIALOG
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(TXTR.Cells("Class Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            With .dgv.SelectedRows(0)
                                TXTR.Cells("Class Id").Value = .Cells(0).Value
                            End With
                        Case Windows.Forms.DialogResult.Yes
                            Call MyAddNewClass(TXTR)
                    End Select
                End With
        End Select
        ' Focus returns to the grid whichever tag was handled, including when no case matched.
        DGV.Select()
    End Sub
    ''' <summary>
    ''' Pressing Enter in a lookup box embeds a SHOW picker inside this form. It sits one pixel
    ''' above the box's bottom edge and reaches to the grid's right edge. For example, a box at Left
    ''' 120 with DGV.Right at 800 gives a width of 680.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
     T_ID.KeyPress, T_CUS.KeyPress, T_EMP.KeyPress, T_METH.KeyPress, T_ACC.KeyPress, _
     T_CLA.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                ' sender is typed as Object, so Left and Bottom are resolved by late binding at
                ' run time.
                Dim X As Integer = sender.Left
                ' The method picker is aligned with T_ACC's left edge instead of its own.
                If sender Is T_METH Then X = T_ACC.Left
                Dim FRM As New SHOW
                With FRM
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
                    .Location = New Point(X, sender.Bottom - 1)
                    .Width = DGV.Right - X
                    Dim GRID As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' All pickers share the same closing, double-click, key and add-new handlers.
                    ' CTRL is set below so those handlers know which box opened the picker.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler GRID.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_PY"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_EMP Then
                        CTRL = CTRL_KEYPRESS.T_EMP
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(T_EMP.Text.Trim)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("FALSE")
                    ElseIf sender Is T_METH Then
                        CTRL = CTRL_KEYPRESS.T_METH
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(T_METH.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    ' With TopLevel set to False, the picker has to be added to this form's
                    ' controls before it can be shown, and BringToFront keeps it above the form's
                    ' other controls.
                    Me.Controls.Add(FRM)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' An empty result closes the picker and shows a no-data message. A single row
                    ' is chosen at once through DoubleClick_KeyPress. Two or more rows leave the
                    ' picker open for the user.
                    Select Case .DGV.RowCount
                        Case 0 : .Close() : Loading_Message(MSG_TYPE.Information, MSG_KEY.No_Data_Found)
                        Case 1 : Call DoubleClick_KeyPress(GRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Error_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The grid can reuse the same editing text box for different cells. Removing OnKeyDownCell
    ''' before adding it again keeps exactly one subscription per text box, instead of a new one
    ''' each time editing starts.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

End Class
