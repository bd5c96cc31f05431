' Provides lookup pickers for the quotation detail grid, both as a modal dialog driven by BTN_GRID
' and as an in-place F12 picker embedded over the grid. BTN_GRID_Click reads the button's Tag as a
' column name and opens a DIALOG with a stored procedure and parameters. It copies the chosen
' row's id and name back into the current grid row and, for "General Item Sale", fills default
' values and reprices the row. DGV_EditingControlShowing keeps the grid's editing TextBox in
' TXT_GRID so OnKeyDownCell can react to F5 and F12. CTRL is set before the embedded picker opens,
' and Temp_AddNew and Temp_Form_Closing later read it to pick an add-new routine and a focus
' target.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_QUO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Tag holds a detail column name that selects which lookup runs. OnKeyDownCell also clicks
    ''' this button in code when F5 is pressed.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Replaced each time the grid shows an editor. Its Tag picks the F12 lookup and its Text is
    ''' the search seed.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox

    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' Commits a pending edit first, so the cell values passed as lookup parameters include
            ' what the user just typed.
            DGV.EndEdit()
            Dim r = DGV.CurrentCell.RowIndex
            Dim rs = DGV.Rows(r)
            ' Matches the Tag against column names. A Tag that matches no case only ends the edit
            ' and refocuses the grid.
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Dim F As New DIALOG
                    With F
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        ' The current item id seeds the search, followed by two "TRUE" parameters
                        ' the procedure takes.
                        .Pro_Param.Add(rs.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        ' OK means a row was picked; Yes means add-new was requested. Any other
                        ' result leaves the row untouched.
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                ' In the picked row, cell 0 is the id and cell 1 the display name.
                                Dim sel = .dgv.SelectedRows.Item(0)
                                Dim ID = sel.Cells(0).Value
                                rs.Cells("Item Id").Value = ID
                                rs.Cells("Item Name").Value = sel.Cells(1).Value
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    ' Passing "" as the unit requests item defaults. DT(0) is a
                                    ' DataRow of defaults and DT(1) is the price written to column
                                    ' 7.
                                    Dim DT = MyDefUomAndPrice(rs.Cells("Item Id").Value, "")
                                    Dim DR_PRICE = TryCast(DT(0), DataRow)
                                    rs.Cells("Description").Value = DR_PRICE.Item("DEF_DESC")
                                    rs.Cells("Uom Id").Value = DR_PRICE.Item("DEF_UOM")
                                    rs.Cells("VAT").Value = DR_PRICE.Item("DEF_VAT")
                                    rs.Cells("WHT").Value = DR_PRICE.Item("DEF_SCT")
                                    rs.Cells("Comparative Price").Value = DR_PRICE.Item("DEF_COM_PRICE")
                                    ' The price goes into column 7 by index, and Calculate_Detail
                                    ' is told that column 7 changed so the row's figures are
                                    ' recomputed.
                                    rs.Cells(7).Value = DT(1)
                                    Calculate_Detail(7, rs.Index)
                                End If
                                ' Row 0 takes its class from the header T_CLA. Later rows copy
                                ' class and location from the row above, so picking an item on row
                                ' 3 copies row 2's values.
                                If rs.Index = 0 Then
                                    rs.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    ' rs came from CurrentCell.RowIndex, so this is the row just
                                    ' above rs.
                                    Dim ro = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    rs.Cells("Class Id").Value = ro.Cells("Class Id").Value
                                    rs.Cells("Location Id").Value = ro.Cells("Location Id").Value
                                End If
                            Case Windows.Forms.DialogResult.Yes : MyAddNewItem(True, rs)
                        End Select
                    End With
                Case "Uom Id"
                    Dim F As New DIALOG
                    With F
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' Filters units by the current unit and item; both cell values pass
                        ' through NullOK first.
                        .Pro_Param.Add(NullOK(rs.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(rs.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sel = .dgv.SelectedRows.Item(0)
                                Dim Id = sel.Cells(0).Value
                                rs.Cells("Uom Id").Value = Id
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    ' After a unit change, only the comparative price and the
                                    ' column 7 price are refreshed; description, VAT and WHT keep
                                    ' their values.
                                    Dim D = MyDefUomAndPrice(rs.Cells("Item Id").Value, rs.Cells("Uom Id").Value)
                                    Dim DR_PRICE = TryCast(D(0), DataRow)
                                    rs.Cells("Comparative Price").Value = DR_PRICE.Item("DEF_COM_PRICE")
                                    rs.Cells(7).Value = D(1)
                                    Calculate_Detail(7, rs.Index)
                                End If
                            ' False marks an add-new requested from the unit column, versus True
                            ' from the item column; Temp_AddNew uses the same mapping.
                            Case Windows.Forms.DialogResult.Yes : MyAddNewItem(False, rs)
                        End Select
                    End With
                Case "Description"
                    ' Description uses a separate DESC form seeded with the text trimmed of
                    ' trailing spaces. The cell changes only on OK.
                    Dim cell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    Dim Fr As New DESC(NullOK(cell.Value).TrimEnd)
                    If Fr.ShowDialog = Windows.Forms.DialogResult.OK Then
                        cell.Value = Fr.T_DESC.Text.TrimEnd
                    End If
                Case "Location Id"
                    Dim F As New DIALOG
                    With F
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(rs.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sel = .dgv.SelectedRows.Item(0)
                                Dim Id = sel.Cells(0).Value
                                rs.Cells("Location Id").Value = Id
                            Case Windows.Forms.DialogResult.Yes : MyAddNewLocation(rs)
                        End Select
                    End With
                Case "Class Id"
                    Dim F As New DIALOG
                    With F
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(rs.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sel = .dgv.SelectedRows.Item(0)
                                Dim Id = sel.Cells(0).Value
                                rs.Cells("Class Id").Value = Id
                            Case Windows.Forms.DialogResult.Yes : MyAddNewClass(rs)
                        End Select
                    End With
                Case "Account Id"
                    Dim F As New DIALOG
                    With F
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(rs.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim sel = .dgv.SelectedRows.Item(0)
                                Dim Id = sel.Cells(0).Value
                                rs.Cells("Account Id").Value = Id
                                rs.Cells("Account Name").Value = sel.Cells(1).Value
                                ' Account selection applies the same class rule as items but does
                                ' not copy location.
                                If rs.Index = 0 Then
                                    rs.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim ro = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    rs.Cells("Class Id").Value = ro.Cells("Class Id").Value
                                End If
                            Case Windows.Forms.DialogResult.Yes : MyAddNewAccount(rs)
                        End Select
                    End With
            End Select
            ' Commits the values the lookup wrote, then returns focus to the grid.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            ' Any exception, such as a null CurrentCell or an empty selection, is reported as a
            ' message instead of propagating.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Complete_Field, {ex.Message})
        End Try
    End Sub
    Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        ' The grid can reuse its editing control, so the handler is removed before it is added
        ' again to avoid duplicate KeyDown calls.
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Sub OnKeyDownCell(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Try
            ' F5 runs the same lookup as clicking BTN_GRID, so it depends on the button's current
            ' Tag.
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                ' F12 embeds SHOW as a non-top-level child of this form, placed over the grid
                ' instead of opened as a separate window.
                Dim F As New CustomClass.SHOW
                F.TopLevel = False
                F.Pro_TextBox = TXT_GRID
                F.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
                ' Finds the child grid by the name "dgv". The picker events are wired before the
                ' lookup target is chosen.
                Dim SHOW_GRID = TryCast(F.Controls.Item("dgv"), CustomClass.CustomDataGridView)
                AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                AddHandler SHOW_GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler SHOW_GRID.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler F.B_ADD.Click, AddressOf Temp_AddNew
                ' Each case records CTRL for the later add-new and focus handling and uses the
                ' typed text as the search seed.
                Select Case TXT_GRID.Tag
                    Case "Item Id"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        F.Pro_AddNew = True
                        F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        F.Pro_Param.Add(Me.TXT_GRID.Text.Trim)
                        F.Pro_Param.Add("TRUE")
                        F.Pro_Param.Add("TRUE")
                    Case "Location Id"
                        CTRL = CTRL_KEYPRESS.T_LOC
                        F.Pro_AddNew = True
                        F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        F.Pro_Param.Add(Me.TXT_GRID.Text.Trim)
                        F.Pro_Param.Add("TRUE")
                    Case "Class Id"
                        CTRL = CTRL_KEYPRESS.T_CLA_DET
                        F.Pro_AddNew = True
                        F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        F.Pro_Param.Add(Me.TXT_GRID.Text.Trim)
                        F.Pro_Param.Add("TRUE")
                    Case "Uom Id"
                        CTRL = CTRL_KEYPRESS.T_ITE_UOM
                        Dim r = DGV.Rows(DGV.CurrentCell.RowIndex)
                        F.Pro_AddNew = True
                        F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        F.Pro_Param.Add(Me.TXT_GRID.Text.Trim)
                        ' Filters units by the item id read from column 0 of the current row, by
                        ' position.
                        F.Pro_Param.Add(NullOK(r.Cells(0).Value))
                    Case "Account Id"
                        CTRL = CTRL_KEYPRESS.T_ACC_DET
                        F.Pro_AddNew = True
                        F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        F.Pro_Param.Add(Me.TXT_GRID.Text.Trim)
                        F.Pro_Param.Add("TRUE")
                    ' Free-text columns have no picker and leave this handler early.
                    Case "Item Name", "Description", "Batch No", "Type Name"
                        Exit Sub
                    Case Else
                        ' Any other column moves the current cell to the first cell of the last
                        ' row instead of opening a picker.
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select
                With F
                    Controls.Add(F)
                    ' If the cell's top is in the lower half of the grid, the picker fills the
                    ' space above the cell; otherwise it fills the space below. For example, with
                    ' grid height 400 and a cell at Y=100 of height 20, the picker is
                    ' 400-120+1=281 high and sits at Y=119 plus the grid's top.
                    Dim r = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    If r.Y > CDbl(DGV.Height / 2) Then
                        .Size = New Size(DGV.Width - r.Left, r.Y)
                        .Location = New Point(r.X + DGV.Left, 0 + DGV.Top)
                    Else
                        .Size = New Size(DGV.Width - r.Left, DGV.Height - r.Bottom + 1)
                        .Location = New Point(r.X + DGV.Left, r.Y + r.Height - 1 + DGV.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With zero rows the picker closes and shows a no-data message. With exactly
                    ' one row, that row is taken at once through DoubleClick_KeyPress.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Msg, MSG_KEY.NoData)
                        Case 1
                            DoubleClick_KeyPress(SHOW_GRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Complete_Field, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Handles the picker's add button. It finds the picker by the control name "SHOW", closes it,
    ''' repaints, and then dispatches on CTRL. Header-field routines get no row, while grid-field
    ''' routines get the current row.
    ''' </summary>
    Sub Temp_AddNew(sender As Object, e As EventArgs)
        Dim F = TryCast(Me.Controls.Item("SHOW"), Form)
        F.Close()
        Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_EMP
                Call MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_PRI_COD
                Call MyAddNewPriceCode()
            Case CTRL_KEYPRESS.T_CUS
                Call MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_CLA
                Call MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                Call MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                Call MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                Call MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                Call MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ACC_DET
                Call MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TERM
                Call MyAddNewTerm()
            Case CTRL_KEYPRESS.T_SA
                Call MyAddNewShipAddress()
        End Select
    End Sub
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Skips double-clicks on the column header or row header, which report index -1.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            ' Enter in the picker grid acts the same as a double-click.
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        ' On close, focus returns to the header textbox that matches CTRL. Lookups started from
        ' the grid fall to Else and reselect the grid.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS : T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP : T_EMP.Focus()
            Case CTRL_KEYPRESS.T_PRI_COD : T_PRI_COD.Focus()
            Case CTRL_KEYPRESS.T_TERM : T_TERM.Focus()
            Case CTRL_KEYPRESS.T_CLA : T_CLA.Focus()
            Case CTRL_KEYPRESS.T_SA : T_SA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
End Class
