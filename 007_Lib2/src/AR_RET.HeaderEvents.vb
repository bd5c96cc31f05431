' Fills the AR_RET header fields through lookups. A lookup button opens a modal DIALOG that runs a
' named stored procedure with a parameter list, then copies the chosen row's cells into the header
' or, on a Yes result, calls the matching MyAddNew routine. Pressing Enter in a header textbox
' instead embeds a SHOW list just below that box. It records the source box in CTRL and leaves the
' pick to the Temp_ handlers it wires up. Both paths use the same procedure names and take the
' box's trimmed text as the first parameter. Both report any exception through Loading_Message.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The branch is chosen by the identity of sender. Each branch creates a new DIALOG inside
    ''' Using, so the dialog is disposed once its result has been read.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As System.EventArgs) Handles B_ID.Click, B_CUS.Click, B_CLA.Click, B_EMP.Click, B_TERM.Click, B_SA.Click, B_PRI_COD.Click
        Try
            If sender Is B_ID Then
                Using MY_SELECT As New DIALOG
                With MY_SELECT
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_RET"
                    ' The current trimmed text is sent as the first procedure parameter, so the
                    ' list opens filtered by what the user typed.
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' An OK result is read as having at least one selected row, and only the
                        ' first selected row is used.
                        Dim dgvRow As DataGridViewRow = .dgv.SelectedRows(0)
                        ' The first cell of the chosen row is turned into this form's slot in
                        ' ARR_INDEX. Clicking B_N then runs its handler with that new index.
                        ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", dgvRow.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
                End Using

            ElseIf sender Is B_CUS Then
                Using MY_SELECT As New DIALOG
                With MY_SELECT
                    ' With Pro_AddNew set, the dialog can return Yes, and this branch handles Yes
                    ' by calling MyAddNewCustomer instead of copying a row.
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    ' Only OK and Yes are handled, so a cancelled dialog leaves every header field
                    ' as it was.
                    Select Case .DialogResult

                        Case Windows.Forms.DialogResult.OK
                            Dim dgvRow As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CUS.Text = CStr(dgvRow.Cells(0).Value)
                            T_CUS_NAME.Text = CStr(dgvRow.Cells(1).Value)
                            ' These columns are read by header name rather than position, so the
                            ' customer procedure must return columns named exactly "Payment Term",
                            ' "Price Code" and "Currency".
                            T_TERM.Text = CStr(dgvRow.Cells("Payment Term").Value)
                            ' The due date is worked out again from the new term and the document
                            ' date, as the B_TERM branch also does.
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                            T_PRI_COD.Text = CStr(dgvRow.Cells("Price Code").Value)
                            'เช็ค ship addr
                            MyShipAddress()
                            'เช็ค สกุลเงิน
                            T_CUR.Text = CStr(dgvRow.Cells("Currency").Value)
                            MyCurrency(2)
                            ' Calculate_Master runs last, after the term, price code, ship address
                            ' and currency have all been updated from the new customer.
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewCustomer()
                    End Select
                End With
                End Using
            ElseIf sender Is B_EMP Then
                Using MY_SELECT As New DIALOG
                With MY_SELECT
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    ' The employee lookup sends one more "TRUE" parameter than the other master
                    ' lookups.
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult

                        Case Windows.Forms.DialogResult.OK
                            Dim dgvRow As DataGridViewRow = .dgv.SelectedRows(0)
                            T_EMP.Text = CStr(dgvRow.Cells(0).Value)
                            T_EMP_NAME.Text = CStr(dgvRow.Cells(1).Value)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewEmployee()
                    End Select
                End With
                End Using
            ElseIf sender Is B_PRI_COD Then
                Using MY_SELECT As New DIALOG
                With MY_SELECT
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    .Pro_Param.Add(T_PRI_COD.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult

                        Case Windows.Forms.DialogResult.OK
                            Dim dgvRow As DataGridViewRow = .dgv.SelectedRows(0)
                            T_PRI_COD.Text = CStr(dgvRow.Cells(0).Value)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewPriceCode()
                    End Select
                End With
                End Using
            ElseIf sender Is B_TERM Then
                Using MY_SELECT As New DIALOG
                With MY_SELECT
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult

                        Case Windows.Forms.DialogResult.OK
                            Dim dgvRow As DataGridViewRow = .dgv.SelectedRows(0)
                            T_TERM.Text = CStr(dgvRow.Cells(0).Value)
                            ' Changing only the term also moves the due date, which is still based
                            ' on D_DATE's date part.
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewTerm()
                    End Select
                End With
                End Using
            ElseIf sender Is B_CLA Then
                Using MY_SELECT As New DIALOG
                With MY_SELECT
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim dgvRow As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CLA.Text = CStr(dgvRow.Cells(0).Value)
                            T_CLA_NAME.Text = CStr(dgvRow.Cells(1).Value)
                        Case Windows.Forms.DialogResult.Yes
                            ' MyAddNewClass takes an argument, and this path passes Nothing.
                            MyAddNewClass(Nothing)
                    End Select
                End With
                End Using
            ElseIf sender Is B_SA Then
                Using MY_SELECT As New DIALOG
                With MY_SELECT
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                    ' The ship-address list gets the hidden key in TXT_HIDE(3), the literal
                    ' "MT-CUS" and the customer code, so the list depends on the customer chosen
                    ' in T_CUS.
                    .Pro_Param.Add(TXT_HIDE(3).Text.Trim)
                    .Pro_Param.Add("MT-CUS")
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .ShowDialog()
                    Select Case .DialogResult

                        Case Windows.Forms.DialogResult.OK
                            Dim dgvRow As DataGridViewRow = .dgv.SelectedRows(0)
                            ' The three cells go through NullOK rather than CStr: the key goes to
                            ' the hidden box, the code to T_SA and the name to T_SA_NAME.
                            TXT_HIDE(3).Text = NullOK(dgvRow.Cells(0).Value)
                            T_SA.Text = NullOK(dgvRow.Cells(1).Value)
                            T_SA_NAME.Text = NullOK(dgvRow.Cells(2).Value)

                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewShipAddress()
                    End Select
                End With
                End Using
            End If

        Catch ex As Exception
            ' An exception in any branch is shown as a critical message and is not rethrown, so
            ' the form stays open.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Error_Message, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only the Enter key does anything here. Other keys pass through, and e.Handled is never set.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress, T_CLA.KeyPress, T_EMP.KeyPress, T_SA.KeyPress, T_TERM.KeyPress, T_PRI_COD.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                ' sender is used late-bound for Left and Bottom, so every textbox listed in
                ' Handles must expose those members.
                Dim myleft As Integer = sender.Left
                ' The price-code and term boxes place the list at T_CUS's left edge. For example,
                ' with DGV.Right at 900 and T_CUS.Left at 120, the list is 780 wide.
                If sender Is T_PRI_COD Or sender Is T_TERM Then myleft = T_CUS.Left

                Dim MY_SHOW As New SHOW
                With MY_SHOW
                    ' A Form must have TopLevel set to False before it can be added to another
                    ' control's Controls collection, which happens further down.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Right Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Top
                    ' The list starts one pixel above the textbox's bottom edge, so it sits
                    ' directly under the box.
                    .Location = New Point(myleft, sender.Bottom - 1)
                    .Width = DGV.Right - myleft
                    '-------------------------------------------------------
                    Dim MY_DGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' These handlers are attached before Show, so closing the list,
                    ' double-clicking, pressing keys and clicking B_ADD are all routed to this
                    ' form's Temp_ handlers.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler MY_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler MY_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    '-------------------------------------------------------
                    If sender Is T_ID Then
                        ' CTRL records which textbox opened the list, so the shared Temp_ handlers
                        ' can tell which fields to fill.
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_RET"
                        .Pro_Param.Add(T_ID.Text.Trim)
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
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_PRI_COD Then
                        CTRL = CTRL_KEYPRESS.T_PRI_COD
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                        .Pro_Param.Add(T_PRI_COD.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_TERM Then
                        CTRL = CTRL_KEYPRESS.T_TERM
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                        .Pro_Param.Add(T_TERM.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_SA Then
                        CTRL = CTRL_KEYPRESS.T_SA
                        .Pro_AddNew = True
                        ' Unlike the button path, the first parameter here is the visible T_SA
                        ' text, not the hidden key in TXT_HIDE(3).
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                        .Pro_Param.Add(T_SA.Text.Trim)
                        .Pro_Param.Add("MT-CUS")
                        .Pro_Param.Add(T_CUS.Text.Trim)
                    End If
                    ' The list is added to the form's own controls and brought to the front so it
                    ' draws over the header controls.
                    Me.Controls.Add(MY_SHOW)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' No rows closes the list and shows a no-data message. Exactly one row is
                    ' chosen straight away through DoubleClick_KeyPress. With more rows, the list
                    ' stays open for the user to pick.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Information, MSG_KEY.No_Data_Found)
                        Case 1
                            DoubleClick_KeyPress(MY_DGV)
                    End Select
                End With
            End If

        Catch ex As Exception
            ' Errors on the Enter path are reported the same way as on the button path and are not
            ' rethrown.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Error_Message, ex.Message)
        End Try
    End Sub


End Class
