' Lets the user fill cells of the two grids DGV1 and DGV2 through lookups that write the chosen
' record back into the current row. Clicking BTN_GRID or BTN_GRID_1, or pressing F5 in a cell
' editor, opens a modal DIALOG chosen by the button's Tag. F12 in a cell editor instead hosts a
' SHOW form inside this form, placed beside the current cell. The CTRL field records which lookup
' is open: Temp_AddNew reads it to pick the record to add, and Temp_Form_Closing reads it to
' decide where focus returns. Double click or Enter in the popup grid hands the choice to
' DoubleClick_KeyPress.
Imports CustomClass

Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Editing TextBox last shown by DGV1, captured in DGV_EditingControlShowing; OnKeyDownCell
    ''' compares the key sender to it to tell which grid the key came from.
    ''' </summary>
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Editing TextBox last shown by DGV2; any key sender that is not TXT_GRID is treated as coming
    ''' from DGV2.
    ''' </summary>
    Private WithEvents TXT_GRID_1 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The clicked button picks both the grid and, through its Tag, the lookup. Every lookup works
    ''' on the row of the current cell, so with no current cell the first lines throw and the Catch
    ''' shows Error01.
    ''' </summary>
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click, BTN_GRID_1.Click
        Try
            ' BTN_GRID maps to DGV1; any other sender, meaning BTN_GRID_1, maps to DGV2.
            Dim dgv As DataGridView = If(sender Is BTN_GRID, DGV1, DGV2)
            Dim row = dgv.Rows(dgv.CurrentCell.RowIndex)
            Select Case If(sender Is BTN_GRID, BTN_GRID.Tag, BTN_GRID_1.Tag)
                Case "Lot Number"
                    Dim Dia = New CustomClass.DIALOG
                    With Dia
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        ' Parameters go in the order lot number, location, item; the F12 lot
                        ' lookup uses the same order but takes the typed text as the first value.
                        .Pro_Param.Add(NullOK(row.Cells("Lot Number").Value))
                        .Pro_Param.Add(NullOK(row.Cells("Location Id").Value))
                        .Pro_Param.Add(NullOK(row.Cells("Item Id").Value))
                        .ShowDialog()
                        If .DialogResult = DialogResult.OK Then
                            ' Only the first selected row is read: its column 0 goes to Lot and
                            ' column 1 to Lot Number.
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            row.Cells("Lot").Value = r.Cells(0).Value
                            row.Cells("Lot Number").Value = r.Cells(1).Value
                        End If
                    End With
                    Dia.Dispose()

                ' Pro_AddNew lets the dialog return Yes, which is routed to MyAddNewItem(True,
                ' row) instead of filling the row.
                Case "Item Id"
                    Dim Dia = New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(row.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Dim r As DataGridViewRow
                        Select Case .DialogResult
                            Case DialogResult.OK
                                r = .dgv.SelectedRows(0)
                                row.Cells("Item Id").Value = r.Cells(0).Value
                                row.Cells("Item Name").Value = r.Cells(1).Value
                                ' Only the first element of the returned list is used, as the
                                ' row's Uom Id.
                                Dim DefUom As List(Of Object) = MyDefUomAndPrice(row.Cells("Item Id").Value, "")
                                row.Cells("Uom Id").Value = DefUom(0)
                                ' The first row takes an empty Class Id from the header box T_CLA.
                                ' Later rows fill an empty Location Id or Class Id from the row
                                ' above. For example, picking an item on row 3 with no location
                                ' copies row 2's Location Id; values already present are kept.
                                If row.Index = 0 Then
                                    If NullOK(row.Cells("Class Id").Value) = "" Then row.Cells("Class Id").Value = T_CLA.Text.Trim()
                                Else
                                    ' row came from CurrentCell, so RowIndex - 1 is the row just
                                    ' above it; row.Index is not 0 in this branch, so the index is
                                    ' never negative.
                                    Dim PrevRow = dgv.Rows(dgv.CurrentCell.RowIndex - 1)
                                    If NullOK(row.Cells("Location Id").Value) = "" Then row.Cells("Location Id").Value = PrevRow.Cells("Location Id").Value
                                    If NullOK(row.Cells("Class Id").Value) = "" Then row.Cells("Class Id").Value = PrevRow.Cells("Class Id").Value
                                End If
                            Case DialogResult.Yes
                                ' Yes means the user asked to add a new item rather than pick one.
                                MyAddNewItem(True, row)
                        End Select
                    End With
                    Dia.Dispose()

                Case "Account Id"
                    Dim Dia = New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(row.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                                row.Cells("Account Id").Value = r.Cells(0).Value
                                row.Cells("Account Name").Value = r.Cells(1).Value
                            Case DialogResult.Yes
                                ' The new account is created against this row, so MyAddNewAccount
                                ' can fill it.
                                MyAddNewAccount(row)
                        End Select
                    End With
                    Dia.Dispose()

                Case "Description"
                    Dim cellDesc = dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Description")
                    ' The current text is trimmed at the end before editing, and the edited text
                    ' is trimmed again when saved; Cancel leaves the cell unchanged.
                    Dim f As DESC = New DESC(NullOK(cellDesc.Value).TrimEnd)
                    If f.ShowDialog = DialogResult.OK Then cellDesc.Value = f.T_DESC.Text.TrimEnd
                    f.Dispose()

                Case "Location Id"
                    Dim Dia = New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(row.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                                row.Cells("Location Id").Value = r.Cells(0).Value
                            Case DialogResult.Yes
                                MyAddNewLocation(row)
                        End Select
                    End With
                    Dia.Dispose()

                Case "Class Id"
                    Dim Dia = New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(row.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                                row.Cells("Class Id").Value = r.Cells(0).Value
                            Case DialogResult.Yes
                                MyAddNewClass(row)
                        End Select
                    End With
                    Dia.Dispose()


                ' The lookup passes the cell's current Uom Id and the row's Item Id. Its add path
                ' calls MyAddNewItem with False, the same method the item lookup calls with True.
                Case "Uom Id"
                    Dim Dia = New CustomClass.DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"

                        .Pro_Param.Add(NullOK(row.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(row.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case DialogResult.OK
                                Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                                row.Cells("Uom Id").Value = r.Cells(0).Value
                            Case DialogResult.Yes
                                MyAddNewItem(False, row)
                        End Select
                    End With
                    Dia.Dispose()

                ' Opens a non-modal SHOW popup over a fixed two-row list of Item and Account
                ' instead of a DIALOG, so the method exits here and the choice is applied later by
                ' DoubleClick_KeyPress.
                Case "Type"
                    Dim f = New SHOW
                    With f
                        ' A form with TopLevel False can be added to Me.Controls and drawn inside
                        ' this form like a child control.
                        .TopLevel = False
                        .Pro_TextBox = Nothing
                        .Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
                        ' The popup's grid is found by its control name "dgv"; it is the grid
                        ' passed to DoubleClick_KeyPress when a choice is confirmed.
                        Dim DGVTEMP As CustomClass.CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomClass.CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler DGVTEMP.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler DGVTEMP.KeyDown, AddressOf Temp_GridView_KeyDown


                        Dim DT = New DataTable
                        DT.Columns.Add("Type", GetType(String))
                        DT.Rows.Add({"Item"})
                        DT.Rows.Add({"Account"})

                        .Pro_DT = DT
                        .Pro_ProcedureName = NullOK(row.Cells("Type").Value)
                        ' T_TYPE has no case in Temp_AddNew, and Temp_Form_Closing sends focus
                        ' back to DGV1 for it.
                        CTRL = CTRL_KEYPRESS.T_TYPE
                        Me.Controls.Add(f)
                        Dim rect As Rectangle = dgv.GetCellDisplayRectangle(dgv.CurrentCell.ColumnIndex, dgv.CurrentCell.RowIndex, False)
                        ' A cell in the lower half gets the popup at the top of the grid;
                        ' otherwise it opens just under the cell. For a 100 by 22 cell the popup
                        ' is 100 by 66, three rows tall. The lower placement starts at rect.Y +
                        ' rect.Height - 1, overlapping the cell's bottom edge by one pixel.
                        If rect.Y > dgv.Height / 2 Then
                            .Size = New System.Drawing.Size(rect.Width, rect.Height * 3)
                            .Location = New Point(rect.X + dgv.Left + TC.Left + TP2.Left, 0 + dgv.Top + TC.Top + TP1.Top)
                        Else
                            .Size = New System.Drawing.Size(rect.Width, rect.Height * 3)
                            .Location = New Point(rect.X + dgv.Left + TC.Left + TP2.Left, rect.Y + rect.Height - 1 + dgv.Top + TC.Top + TP1.Top)
                        End If
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' With no rows, the popup closes and NO_DATA is shown. With exactly one row,
                        ' that row is picked at once without waiting for the user.
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Critical, MSG_KEY.NO_DATA)
                            Case 1
                                DoubleClick_KeyPress(DGVTEMP, dgv)
                        End Select

                    End With
                    ' Leaving here skips EndEdit and Select below, so focus stays in the popup
                    ' grid.
                    Exit Sub
            End Select
            ' Once a modal lookup has closed, any edit in progress is committed and focus goes
            ' back to the grid that was being edited.
            dgv.EndEdit()
            dgv.Select()
        Catch ex As Exception
            ' Any failure, such as no current cell or a dialog closed with OK and no selected row,
            ' ends in one Error01 message box.
            Loading_Message(MSG_TYPE.Critical_MsgBox, MSG_KEY.Error01, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The grid may hand out the same editing TextBox again for later cells. A control whose handle
    ''' already exists has been shown before, so its old KeyDown subscription is removed first to
    ''' keep one OnKeyDownCell call per key press.
    ''' </summary>
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV1.EditingControlShowing, DGV2.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            If sender Is DGV1 Then
                TXT_GRID = TryCast(e.Control, TextBox)
                If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
                AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
            Else
                TXT_GRID_1 = TryCast(e.Control, TextBox)
                If TXT_GRID_1.IsHandleCreated Then RemoveHandler TXT_GRID_1.KeyDown, AddressOf OnKeyDownCell
                AddHandler TXT_GRID_1.KeyDown, AddressOf OnKeyDownCell
            End If
        End If
    End Sub
    ''' <summary>
    ''' F5 reuses the button lookups. F12 opens an in-form popup driven by the editor's Tag,
    ''' filtered by the text typed so far. Other keys are ignored.
    ''' </summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            Dim DGV As DataGridView = If(sender Is TXT_GRID, DGV1, DGV2)
            Select Case e.KeyCode
                Case Keys.F5
                    ' PerformClick routes through BTN_GRID_Click, so F5 acts exactly like clicking
                    ' the grid's button.
                    If DGV Is Me.DGV1 Then BTN_GRID.PerformClick() Else BTN_GRID_1.PerformClick()
                Case Keys.F12
                    Dim TXT As TextBox = If(DGV Is Me.DGV1, TXT_GRID, TXT_GRID_1)
                    Dim f = New SHOW
                    With f
                        .TopLevel = False
                        .Pro_TextBox = TXT
                        .Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

                        Dim DGVTEMP As CustomClass.CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomClass.CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing

                        AddHandler DGVTEMP.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler DGVTEMP.KeyDown, AddressOf Temp_GridView_KeyDown
                        ' Only this popup wires B_ADD; Temp_AddNew reads the CTRL value set below
                        ' to know which record to add.
                        AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                        ' The editor's Tag holds the column name, and each case sets CTRL, the
                        ' procedure and its parameters, with the typed text trimmed as the first
                        ' parameter.
                        Select Case TXT.Tag
                            Case "Item Id"
                                CTRL = CTRL_KEYPRESS.T_ITE
                                .Pro_AddNew = True
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                                .Pro_Param.Add(TXT.Text.Trim)
                                .Pro_Param.Add("TRUE")

                            Case "Account Id"
                                CTRL = CTRL_KEYPRESS.T_ACC
                                .Pro_AddNew = True
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                                .Pro_Param.Add(TXT.Text.Trim)
                                .Pro_Param.Add("TRUE")

                            Case "Location Id"
                                CTRL = CTRL_KEYPRESS.T_LOC
                                .Pro_AddNew = True
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                                .Pro_Param.Add(TXT.Text.Trim)
                                .Pro_Param.Add("TRUE")

                            Case "Class Id"
                                CTRL = CTRL_KEYPRESS.T_CLA_D
                                .Pro_AddNew = True
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                                .Pro_Param.Add(TXT.Text.Trim)
                                .Pro_Param.Add("TRUE")

                            Case "Uom Id"
                                CTRL = CTRL_KEYPRESS.T_ITE_UOM
                                Dim row = DGV.Rows(DGV.CurrentCell.RowIndex)
                                .Pro_AddNew = True
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                                .Pro_Param.Add(TXT.Text.Trim)
                                ' Besides the typed unit, the row's Item Id is passed, in the same
                                ' order as the button lookup.
                                .Pro_Param.Add(NullOK(row.Cells("Item Id").Value))
                            Case "Lot Number"
                                CTRL = CTRL_KEYPRESS.T_LOT_NUM
                                Dim row = DGV.Rows(DGV.CurrentCell.RowIndex)
                                ' Unlike the other cases, Pro_AddNew is not set here, and the
                                ' parameters are typed text, location and item.
                                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                                .Pro_Param.Add(TXT.Text.Trim)
                                .Pro_Param.Add(NullOK(row.Cells("Location Id").Value))
                                .Pro_Param.Add(NullOK(row.Cells("Item Id").Value))
                            ' These columns are free text, so F12 does nothing.
                            Case "Item Name", "Description"
                                Exit Sub
                            Case Else
                                ' Any other column makes F12 move the current cell to column 0 of
                                ' the last row and open no popup.
                                If DGV.RowCount > 0 Then
                                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                    Exit Sub
                                End If
                        End Select
                        Me.Controls.Add(f)
                        Dim rect As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        ' The popup lives in Me.Controls, so the cell's position is shifted by the
                        ' tab control and the tab page holding the grid: TP1 for DGV1's editor,
                        ' TP2 otherwise.
                        Dim offsetLeft As Integer = If(sender Is TXT_GRID, TC.Left + TP1.Left, TC.Left + TP2.Left)
                        Dim offsetTop As Integer = If(sender Is TXT_GRID, TC.Top + TP1.Top, TC.Top + TP2.Top)
                        ' The popup spans from the cell to the grid's right edge. In the lower
                        ' half it fills the space above the cell. For example, with a 600 by 400
                        ' grid and a cell at Left 120, Y 250, it is 480 by 250 at the grid's top.
                        ' Otherwise it fills the space below: a cell ending at 62 gives height 339
                        ' starting at 61, reaching 400.
                        If rect.Y > DGV.Height / 2 Then
                            .Size = New System.Drawing.Size(DGV.Width - rect.Left, rect.Y)
                            .Location = New Point(rect.X + DGV.Left + offsetLeft, 0 + DGV.Top + offsetTop)
                        Else
                            .Size = New System.Drawing.Size(DGV.Width - rect.Left, DGV.Height - rect.Bottom + 1)
                            .Location = New Point(rect.X + DGV.Left + offsetLeft, rect.Y + rect.Height - 1 + DGV.Top + offsetTop)
                        End If
                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.Critical, MSG_KEY.NO_DATA)
                            Case 1
                                ' With one row, the choice is applied at once to DGV, the grid
                                ' whose cell is being edited.
                                DoubleClick_KeyPress(DGVTEMP, DGV)
                        End Select
                    End With
            End Select
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical_MsgBox, MSG_KEY.Error01, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The popup is found by the control name "SHOW" and closed before the add form opens. Refresh
    ''' repaints this form so the closed popup no longer shows.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As Form = TryCast(Me.Controls.Item("SHOW"), Form)
        f.Close()
        Me.Refresh()
        ' The grid is chosen by the selected tab: index 0 means DGV1, any other index DGV2.
        Dim DGV As DataGridView = If(TC.SelectedIndex = 0, DGV1, DGV2)
        ' CTRL picks which master record to add. T_CLA passes no row, while the other cases pass
        ' the current row of the grid on the selected tab.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_D
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ACC
                MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Header cells report -1 as row or column index and are ignored; only data cells confirm a
        ' choice.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender, If(TC.SelectedIndex = 0, DGV1, DGV2))
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter confirms the selected row the same way a double click does, writing it
                ' into the grid of the selected tab.
                DoubleClick_KeyPress(sender, If(TC.SelectedIndex = 0, DGV1, DGV2))
        End Select
    End Sub
    ''' <summary>
    ''' Focus goes back by CTRL: T_ID focuses T_ID, T_CLA focuses T_CLA, and every other value
    ''' focuses DGV1.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case Else
                ' Popups opened from DGV2 also set grid CTRL values such as T_ITE or T_TYPE, so
                ' closing them returns focus to DGV1 too.
                DGV1.Focus()
                DGV1.Select()

        End Select
    End Sub

End Class
