' Runs the form's lookups. A button, the Enter key in a header text box, or the grid button opens
' a search dialog set up by a procedure name and a parameter list, then copies the chosen row's
' cells back into the form. Button_Click uses modal DIALOG instances. TextBox_KeyPress embeds a
' non-top-level SHOW form under the text box, routes its events to the Temp_* handlers, and
' records the source box in CTRL. BTN_GRID_Click branches on BTN_GRID.Tag, which it compares with
' grid column names, and fills the related columns of the current row. DGV_EditingControlShowing
' hooks the grid's editing text box so OnKeyDownCell sees its keystrokes.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the text box the grid is currently editing with; it is replaced each time
    ''' DGV_EditingControlShowing fires.
    ''' </summary>
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

    ''' <summary>
    ''' One handler serves four lookup buttons and tells them apart by comparing sender with each
    ''' button. Every branch reads the picked row from the dialog's dgv.SelectedRows(0), so a result
    ''' of OK assumes a row is selected.
    ''' </summary>
    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_CLA.Click, B_VEN.Click, B_ID.Click, B_TERM.Click
        Try
            ' Choosing a record stores its index from INDEX_NUM in ARR_INDEX(8), then clicks B_N
            ' in code, so the record is loaded by B_N's own Click handler and not here.
            If sender Is B_ID Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_RET"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", DIA_ROW.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_VEN Then
                Dim DIA As New DIALOG
                With DIA
                    ' Pro_AddNew lets the dialog return DialogResult.Yes as well as OK. That is
                    ' why the result is read afterwards from .DialogResult and not from
                    ' ShowDialog's return value: Yes branches to the add-new routine instead of
                    ' filling fields.
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                    .Pro_Param.Add(T_VEN.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_VEN.Text = DIA_ROW.Cells(0).Value
                            T_VEN_NAME.Text = DIA_ROW.Cells(1).Value
                            ' The term must be written before D_DUE is computed, because
                            ' SysDueDate reads T_TERM together with D_DATE. The currency is
                            ' likewise set before MyCurrency(2) and Calculate_Master run.
                            T_TERM.Text = DIA_ROW.Cells("Payment Term").Value
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                            T_CUR.Text = DIA_ROW.Cells("Currency").Value
                            MyCurrency(2)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewVendor()
                    End Select
                End With
            ElseIf sender Is B_TERM Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_TERM.Text = DIA_ROW.Cells(0).Value
                            ' Picking only a term still recomputes the due date from the current
                            ' document date, so D_DUE always follows the newest term.
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewTerm()
                    End Select
                End With
            ElseIf sender Is B_CLA Then
                Dim DIA As New DIALOG
                With DIA
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CLA.Text = DIA_ROW.Cells(0).Value
                            T_CLA_NAME.Text = DIA_ROW.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            ' Unlike the vendor and term branches, the class add-new routine is
                            ' called with an argument, here Nothing.
                            MyAddNewClass(Nothing)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' Any failure in a lookup is shown as a message and goes no further, so the form stays
            ' open.
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.CUSTOM, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts only to Enter. Instead of a modal dialog, it places a SHOW form inside this form,
    ''' directly below the text box.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_VEN.KeyPress, T_CLA.KeyPress, T_TERM.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim Left As Integer = sender.Left
                ' The payment-term box borrows the vendor box's left edge, so its popup lines up
                ' with the vendor popup. In every case the popup's width runs from that edge to
                ' the grid's right edge.
                If sender Is T_TERM Then
                    Left = T_VEN.Left
                End If
                Dim dia As New SHOW
                With dia
                    ' A form has to be non-top-level before it can be added to Me.Controls as a
                    ' child control.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .Location = New Point(Left, sender.Bottom - 1)
                    .Width = DGV.Right - Left
                    ' The popup's grid is found by the control name "dgv", and its double-click
                    ' and KeyDown events are wired to this form's Temp_* handlers before the popup
                    ' is shown.
                    Dim _Searching As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler _Searching.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler _Searching.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    If sender Is T_ID Then
                        ' CTRL is a form-level value that the Temp_* handlers can read. Every
                        ' Enter in one of these four boxes overwrites it, so it only remembers the
                        ' box that opened the latest popup.
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_RET"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_VEN Then
                        CTRL = CTRL_KEYPRESS.T_VEN
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        .Pro_Param.Add(T_VEN.Text.Trim)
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
                    End If
                    ' Adding the popup to the form's controls and bringing it to the front draws
                    ' it over the header and the grid. Focus then moves to its grid.
                    Me.Controls.Add(dia)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' The row count decides what happens next. With 0 rows the popup closes and a
                    ' no-data message is shown. With exactly 1 row, DoubleClick_KeyPress picks it
                    ' at once, as if the user had chosen it. With 2 or more rows the popup stays
                    ' open for the user to choose.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.NO_DATA, MSG_KEY.NO_DATA)
                        Case 1
                            DoubleClick_KeyPress(_Searching)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.CUSTOM, ex.Message)
        End Try
    End Sub

    Public Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' Works on the row of the grid's current cell. If there is no current cell this
            ' throws, and the Catch below reports it.
            Dim DGV_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' A Tag that matches none of these column names changes nothing, but the grid is still
            ' committed and refocused after the Select.
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(DGV_ROW.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_ROW.Cells("Item Id").Value = DIA_ROW.Cells(0).Value
                            DGV_ROW.Cells("Item Name").Value = DIA_ROW.Cells(1).Value
                            ' The first row takes its Class Id from the header box T_CLA; every
                            ' later row copies it from the row directly above. For example, row 3
                            ' inherits row 2's Class Id.
                            If DGV_ROW.Index = 0 Then
                                DGV_ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim AboveRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                DGV_ROW.Cells("Class Id").Value = AboveRow.Cells("Class Id").Value
                                ' The type selects which extra columns are copied from the row
                                ' above. "Additional Costing" copies the AC columns; any other
                                ' type copies Location Id.
                                If C_TYPE.Text.Trim = "Additional Costing" Then
                                    DGV_ROW.Cells("AC Id").Value = AboveRow.Cells("AC Id").Value
                                    DGV_ROW.Cells("AC Name").Value = AboveRow.Cells("AC Name").Value
                                Else
                                    DGV_ROW.Cells("Location Id").Value = AboveRow.Cells("Location Id").Value
                                End If
                            End If
                            ' For "Additional Costing", BatchLoc looks up the chosen item's batch
                            ' and location. Element 0 is the batch and element 1 is the location,
                            ' and this overwrites any Location Id set just above.
                            If C_TYPE.Text.Trim = "Additional Costing" Then
                                Dim ARR_STR As String() = BatchLoc(DIA_ROW.Cells(0).Value)
                                DGV_ROW.Cells("Batch No").Value = ARR_STR(0)
                                DGV_ROW.Cells("Location Id").Value = ARR_STR(1)
                            End If
                        End If
                    End With
                Case "AC Id"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                        .Pro_Param.Add(DGV_ROW.Cells("AC Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_ROW.Cells("AC Id").Value = DIA_ROW.Cells(0).Value
                            DGV_ROW.Cells("AC Name").Value = DIA_ROW.Cells(1).Value
                        End If
                    End With
                Case "Batch No"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_BATCH"
                        .Pro_Param.Add(DGV_ROW.Cells("Batch No").Value)
                        ' The batch lookup is passed the row's Item Id as its second parameter, in
                        ' place of "TRUE".
                        .Pro_Param.Add(NullOK(DGV_ROW.Cells("Item Id").Value))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_ROW.Cells("Batch No").Value = DIA_ROW.Cells(0).Value
                            DGV_ROW.Cells("Location Id").Value = DIA_ROW.Cells(1).Value
                        End If
                    End With
                Case "Description"
                    Dim DGV_CELL As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    ' The description editor opens on the cell's text with trailing spaces
                    ' removed. Only OK writes back, again with trailing spaces trimmed.
                    Dim FRM As New DESC(NullOK(DGV_CELL.Value).TrimEnd)
                    If FRM.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DGV_CELL.Value = FRM.T_DESC.Text.TrimEnd
                    End If
                Case "Location Id"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(DGV_ROW.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_ROW.Cells("Location Id").Value = DIA_ROW.Cells(0).Value
                        End If
                    End With
                Case "Class Id"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(DGV_ROW.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_ROW.Cells("Class Id").Value = DIA_ROW.Cells(0).Value
                        End If
                    End With
                Case "Uom Id"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' The unit lookup also takes the row's Item Id as its second parameter, in
                        ' place of "TRUE".
                        .Pro_Param.Add(NullOK(DGV_ROW.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(DGV_ROW.Cells("Item Id").Value))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_ROW.Cells("Uom Id").Value = DIA_ROW.Cells(0).Value
                        End If
                    End With
                Case "Account Id"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(DGV_ROW.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            DGV_ROW.Cells("Account Id").Value = DIA_ROW.Cells(0).Value
                            DGV_ROW.Cells("Account Name").Value = DIA_ROW.Cells(1).Value
                            ' Accounts use the same Class Id defaulting as items, but copy neither
                            ' AC nor location columns from the row above.
                            If DGV_ROW.Index = 0 Then
                                DGV_ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim AboveRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                DGV_ROW.Cells("Class Id").Value = AboveRow.Cells("Class Id").Value
                            End If
                        End If
                    End With
                Case "Tax Code"
                    Dim DIA As New DIALOG
                    With DIA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TC"
                        .Pro_Param.Add(DGV_ROW.Cells("Tax Code").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim DIA_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            ' Changed is cleared before the new tax code is written. The row's
                            ' detail calculation then runs first, and Calculate_Tax runs only
                            ' after it.
                            Changed = False
                            DGV_ROW.Cells("Tax Code").Value = DIA_ROW.Cells(0).Value
                            Calculate_Detail(15, DGV.CurrentCell.RowIndex)
                            Calculate_Tax()
                        End If
                    End With
            End Select
            ' Commits any pending cell edit and returns focus to the grid after every branch.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.CUSTOM, ex.Message)
        End Try
    End Sub

    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The grid reuses its editing text box from one edit to the next. The handler is removed
        ' before it is added again, so OnKeyDownCell is attached only once and does not run twice
        ' per key.
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
End Class
