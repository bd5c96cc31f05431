' Holds the cash-advance form's total calculation and routes its menu, paging, lookup-button,
' date, grid-button and Enter-key events. When the type is "Apply to Cash Advance",
' Calculate_Detail recomputes one grid row and then calls Calculate_Master, which sums the checked
' rows into the cash total and multiplies it by the rate in T_RATE1 for the functional total.
' Lookups that change the employee, account, date or rate refresh the currency through
' MyCurrency(2) and rerun Calculate_Master, so the totals follow the header. TextBox_KeyPress
' opens an inline SHOW list and stores the source textbox in CTRL as a CTRL_KEYPRESS value.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class CB_CAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the editing TextBox of the grid cell being edited and is reassigned on every
    ''' EditingControlShowing.
    ''' </summary>
    Dim WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Receives the Currency column of the account picked through B_ACC, and B_RATE passes its text
    ''' to the exchange-rate form.
    ''' </summary>
    Dim WithEvents T_CUR As New TextBox
    ''' <summary>
    ''' Works only for type "Apply to Cash Advance" and rows that are not the new-row placeholder,
    ''' with column 5 as the amount, 8 as the applied part and 6 as the remainder. Example: amount
    ''' 500, column 9 checked gives column 8 = 500 and column 6 = 0; unchecked gives 8 = 0 and 6 =
    ''' 500.
    ''' </summary>
    Public Sub Calculate_Detail(ColInd As Integer, RowInd As Integer)
        If C_TYPE.Text.Trim = "Apply to Cash Advance" Then
            Dim _ROW As DataGridViewRow = DGV.Rows(RowInd)
            If _ROW.IsNewRow = False Then
                Dim AMT As Double = ToDouble(_ROW.Cells(5).Value, P_DEC_AMT_FOR)
                ' Only a change in column 9 rewrites column 8; edits to other columns keep column
                ' 8 and just recompute column 6.
                If ColInd = 9 Then
                    If _ROW.Cells(9).Value = True Then
                        _ROW.Cells(8).Value = ToDouble(AMT, P_DEC_AMT_FOR)
                    Else
                        _ROW.Cells(8).Value = 0.0
                    End If
                End If
                ' Runs for any edited column, so typing 200 into column 8 on a 500 row leaves 300
                ' in column 6.
                _ROW.Cells(6).Value = ToDouble(AMT - ToDouble(_ROW.Cells(8).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            End If
        Else
        End If
        ' Sits outside the type check, so the header totals refresh for every type and column.
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Totals column 6 of rows whose column 9 is checked, whose column 6 is above zero and whose
    ''' column 0 is filled. For any type other than "Apply to Cash Advance" CASH stays 0, so both
    ''' totals show zero.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim CASH As Double = 0
        Select Case C_TYPE.Text.Trim
            Case "Apply to Cash Advance"
                ' The IsNothing test comes first, and AndAlso stops there, so rows with an empty
                ' checkbox cell never reach the True comparison.
                DGV.Rows.Cast(Of DataGridViewRow).Where(
                   Function(x) Not IsNothing(x.Cells(9).Value) _
                   AndAlso x.Cells(9).Value = True _
                   AndAlso x.Cells(6).Value > 0 _
                   AndAlso x.Cells(0).Value <> "").ToList.
                   ForEach(Sub(y)
                               CASH += ToDouble(y.Cells(6).Value, P_DEC_AMT_FOR)
                           End Sub)
            Case ""
        End Select
        T_CASH.T_1.Text = ToDoubleFormat(CASH, P_DEC_AMT_FOR)
        ' The rate is parsed without rounding and only the product is rounded to the functional
        ' decimals, e.g. CASH 300 at rate 4000 gives 1200000 before formatting.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(CASH * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
    End Sub
    ''' <summary>
    ''' Every button moves with the same table, field, order, condition and TOP30 offset, and
    ''' Pagination then reloads the form from the current ID and type. Errors are shown through
    ''' Loading_Message, not thrown.
    ''' </summary>
    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.TOP30, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.TOP30, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.TOP30, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.TOP30, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.OOPS, MSG_KEY.ERROR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the action by comparing the sender reference with each menu item.
    ''' </summary>
    Public Sub Menu_Click(sender As Object, e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_AP.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_VIEW.Click, M_ATTACH.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_AP Then
            Click_PurchaseInvoice()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_ATTACH Then
            ' The upload form receives the module name and document ID, and after it closes
            ' MyAttachFile refreshes the attachment state for the "CB_CAC\<id>" folder, the
            ' current status and the M_ATTACH item.
            Dim FORM As New MT.MT_UPLOAD
            With FORM
                .Param.Add("CB_CAC")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                Call MyAttachFile("CB_CAC\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid layout for "CB-CAC" and the selected type before the type-specific settings
    ''' are applied on top.
    ''' </summary>
    Public Sub ComboBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        Dim COMBO As ComboBox = TryCast(sender, ComboBox)
        GridProperty("CB-CAC", COMBO.Text.Trim, DGV)
        Select Case COMBO.Text.Trim
            Case "Apply to Cash Advance"
                ' In apply mode the rows come from the loaded data, so the user cannot add rows or
                ' delete cells, and column 1 stays frozen while scrolling.
                DGV.AllowUserToAddRows = False
                DGV.Columns(1).Frozen = True
                DGV.IsAllowUserToDeleteCells = False
            Case Else
        End Select
        ' The Focused test limits MyDefaultAccount to changes made while the combo has focus, so
        ' setting the type while it is unfocused, for example on load, does not reset the account.
        If COMBO.Focused Then MyDefaultAccount()
    End Sub
    Public Sub Button_Click(sender As Object, e As System.EventArgs) Handles B_ID.Click, B_EMP.Click, B_METH.Click, B_ACC.Click, B_CLA.Click, B_RATE.Click
        Try
            ' B_ID stores the chosen record's position from INDEX_NUM in ARR_INDEX and then raises
            ' the Next button, so that record is loaded through MOVE_N and Pagination.
            If sender Is B_ID Then
                Dim FORM As New CustomClass.DIALOG
                With FORM
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAC"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(FrmRep.FrmCBCAC) = INDEX_NUM("dorvolio_cb_cac", _ROW.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_EMP Then
                ' Each lookup dialog returns OK for a picked row or Yes for its add-new button,
                ' with a value of 0 taken from the first and 1 from the second column of the
                ' selection.
                Dim FORM As New CustomClass.DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_EMP.Text = _ROW.Cells(0).Value
                            T_EMP_NAME.Text = _ROW.Cells(1).Value
                            ' Load_Press takes the new employee and the current document ID, and
                            ' the totals are recomputed right after it.
                            Call Load_Press(_ROW.Cells(0).Value, T_ID.Text.Trim)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewEmployee()
                    End Select
                End With
            ElseIf sender Is B_METH Then
                Dim FORM As New CustomClass.DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    .Pro_Param.Add(T_METH.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_METH.Text = _ROW.Cells(0).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewMethod()
                    End Select
                End With
            ElseIf sender Is B_ACC Then
                Dim FORM As New CustomClass.DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_ACC.Text = _ROW.Cells(0).Value
                            T_ACC_NAME.Text = _ROW.Cells(1).Value
                            ' MyCurrency(2) runs after T_CUR is set and before Calculate_Master,
                            ' so the total uses whatever rate T_RATE1 holds after the currency
                            ' refresh.
                            T_CUR.Text = _ROW.Cells("Currency").Value
                            MyCurrency(2)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewAccount(Nothing)
                    End Select
                End With
            ElseIf sender Is B_CLA Then
                Dim FORM As New CustomClass.DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CLA.Text = _ROW.Cells(0).Value
                            T_CLA_NAME.Text = _ROW.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(Nothing)
                    End Select
                End With
            ElseIf sender Is B_RATE Then
                ' A True result from MyPermission ends the handler before the rate form is built.
                If MyPermission(FrmRep.None, Permission.Add, "MT_EXC_RAT") Then Exit Sub
                Dim RAT As New MT.MT_EXC_RAT
                RAT.D_DATE.Value = D_DATE.Value
                RAT.C_LIST.SetItemChecked(1, True)
                ' The two Tab keystrokes are queued before ShowDialog and are handled once the
                ' modal rate form is processing messages.
                SendKeys.Send("{TAB}")
                SendKeys.Send("{TAB}")
                RAT.Param.Add(T_CUR.Text.Trim)
                If RAT.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Call MyCurrency(2)
                    Calculate_Master()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.OOPS, MSG_KEY.ERROR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the date field reruns the same currency-then-totals pair used after account and rate
    ''' changes.
    ''' </summary>
    Public Sub D_DATE_Leave(sender As Object, e As EventArgs) Handles D_DATE.Leave
        MyCurrency(2)
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' The grid button's Tag names the column it serves, and the row is the one holding the current
    ''' cell, so a current cell must exist.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Dim _ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
        Select Case BTN_GRID.Tag
            Case "Account Id"
                Dim FORM As New CustomClass.DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(_ROW.Cells("Account Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim R1 As DataGridViewRow = .dgv.SelectedRows(0)
                            _ROW.Cells("Account Id").Value = R1.Cells(0).Value
                            _ROW.Cells("Account Name").Value = R1.Cells(1).Value
                            ' A new account on the first row takes the header class T_CLA, while
                            ' later rows copy the class of the row above, e.g. row 3 gets row 2's
                            ' class.
                            If _ROW.Index = 0 Then
                                _ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim R2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                _ROW.Cells("Class Id").Value = R2.Cells("Class Id").Value
                            End If
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewAccount(_ROW)
                    End Select
                End With
            Case "Description"
                Dim CELL As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                ' Trailing spaces are trimmed both on the text shown in the DESC form and on the
                ' text written back.
                Dim FORM As New DESC(NullOK(CELL.Value).TrimEnd)
                If FORM.ShowDialog = Windows.Forms.DialogResult.OK Then CELL.Value = FORM.T_DESC.Text.TrimEnd
            Case "Class Id"
                Dim FORM As New CustomClass.DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(_ROW.Cells("Class Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim R1 As DataGridViewRow = .dgv.SelectedRows(0)
                            _ROW.Cells("Class Id").Value = R1.Cells(0).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(_ROW)
                    End Select
                End With
        End Select
        ' Focus returns to the grid after any of the column lookups.
        DGV.Select()
    End Sub
    ''' <summary>
    ''' Enter opens SHOW as a child control, not a separate window, just under the textbox and
    ''' stretched to the grid's right edge, with the payment-method list aligned to T_ACC's left.
    ''' Properties such as Left and Bottom are read late-bound from the sender.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_ACC.KeyPress, T_EMP.KeyPress, T_METH.KeyPress, T_CLA.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                Dim ListLeft As Integer = sender.Left
                If sender Is T_METH Then ListLeft = T_ACC.Left
                Dim FORM As New SHOW
                FORM.TopLevel = False
                FORM.Pro_TextBox = sender
                FORM.Anchor = AnchorStyles.Left + AnchorStyles.Top + AnchorStyles.Right + AnchorStyles.Bottom
                FORM.Location = New Point(ListLeft, sender.Bottom - 1)
                FORM.Width = DGV.Right - ListLeft
                Dim DGVSHOW As CustomDataGridView
                DGVSHOW = TryCast(FORM.Controls.Item("dgv"), CustomDataGridView)
                ' The closing, double-click, key and add-new handlers are attached before the list
                ' is shown, so they are in place for the automatic single-row selection below.
                AddHandler FORM.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGVSHOW.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGVSHOW.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler FORM.B_ADD.Click, AddressOf Temp_AddNew
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAC"
                    FORM.Pro_Param.Add(T_ID.Text.Trim)
                ElseIf sender Is T_ACC Then
                    CTRL = CTRL_KEYPRESS.T_ACC
                    FORM.Pro_AddNew = True
                    FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    FORM.Pro_Param.Add(T_ACC.Text.Trim)
                    FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_EMP Then
                    ' The employee box is recorded under T_CUS.
                    CTRL = CTRL_KEYPRESS.T_CUS
                    FORM.Pro_AddNew = True
                    FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    FORM.Pro_Param.Add(T_EMP.Text.Trim)
                    FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_METH Then
                    CTRL = CTRL_KEYPRESS.T_METH
                    FORM.Pro_AddNew = True
                    FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    FORM.Pro_Param.Add(T_METH.Text.Trim)
                    FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    FORM.Pro_AddNew = True
                    FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    FORM.Pro_Param.Add(T_CLA.Text.Trim)
                    FORM.Pro_Param.Add("TRUE")
                End If
                With FORM
                    ' Adding SHOW to this form's Controls is what displays it, since TopLevel is
                    ' False.
                    Me.Controls.Add(FORM)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' Row count is read after Show: no rows closes the list with a not-found
                    ' warning, one row is picked at once through DoubleClick_KeyPress, and more
                    ' rows wait for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Call Loading_Message(MSG_TYPE.WARN, MSG_KEY.NOT_FOUND_RECORD)
                        Case 1
                            Call DoubleClick_KeyPress(DGVSHOW)
                        Case Else
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.OOPS, MSG_KEY.ERROR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The grid reuses its editing TextBox from cell to cell, so the KeyDown handler is removed
    ''' before it is added again, keeping OnKeyDownCell to one call per key press.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    ''' <summary>
    ''' Records which lookup textbox opened the inline SHOW list and is stored in CTRL.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_ACC
        T_CUS
        T_METH
        T_CLA
    End Enum
End Class
