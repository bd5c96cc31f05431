' Provides the lookups for the detail grid `DGV`. `BTN_GRID` (clicked, or triggered by F5 in an
' edit cell) opens a modal `DIALOG` that is given a procedure name and the current cell value as
' its parameters. The row chosen there is copied back into the grid row, while a `Yes` result goes
' to the matching add-new routine. F12 in an edit cell instead embeds a `SHOW` form as a child
' panel next to the cell and wires its grid and add button to the handlers in this class. `CTRL`
' records which lookup is open, so `Temp_AddNew` and `Temp_Form_Closing` know which add routine to
' run and where focus returns.
Imports CustomClass.CustomModule
Imports CustomClass
Imports MySql.Data.MySqlClient
Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the grid's current editing TextBox, captured in `DGV_EditingControlShowing`; its `Tag`
    ''' selects the F12 lookup, and it is handed to `SHOW` as `Pro_TextBox`.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox

    ''' <summary>
    ''' `BTN_GRID.Tag` names the column being looked up. Each case that uses `DIALOG` passes the
    ''' cell's current value as the first parameter. Any exception, including one from having no
    ''' current cell, is reported through `Loading_Message`.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim ROW = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Dim dia = New DIALOG
                    With dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        ' The current item id goes first, followed by two `"TRUE"` flags that are
                        ' passed through unchanged.
                        .Pro_Param.Add(ROW.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                ' In the selected dialog row, column 0 holds the id and column 1
                                ' the name.
                                Dim row2 = .dgv.SelectedRows(0)
                                ROW.Cells("Item Id").Value = row2.Cells(0).Value
                                ROW.Cells("Item Name").Value = row2.Cells(1).Value
                                ' Defaults are filled only for the "General Item Sale" type.
                                ' `MyDefUomAndPrice` returns a list whose element 0 is a `DataRow`
                                ' of defaults and whose element 1 is written to column 7. The UOM
                                ' argument is empty here, while the Uom Id case passes the chosen
                                ' unit.
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    Dim UomPrice As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, "")
                                    Dim DR As DataRow = TryCast(UomPrice(0), DataRow)
                                    ROW.Cells("Description").Value = DR("DEF_DESC")
                                    ROW.Cells("Uom Id").Value = DR("DEF_UOM")
                                    ROW.Cells("VAT").Value = DR("DEF_VAT")
                                    ROW.Cells("WHT").Value = DR("DEF_SCT")
                                    ROW.Cells("Comparative Price").Value = DR("DEF_COM_PRICE")
                                    ' Column 7 is addressed by index, and `Calculate_Detail(7, …)`
                                    ' then recomputes the row from that column.
                                    ROW.Cells(7).Value = UomPrice(1)
                                    Calculate_Detail(7, ROW.Index)
                                End If
                                ' The first row takes its class from the header field `T_CLA`.
                                ' Later rows copy Class Id and Location Id from the row directly
                                ' above, so each new line inherits the previous line's values.
                                If ROW.Index = 0 Then
                                    ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim PRE_ROW = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    ROW.Cells("Class Id").Value = PRE_ROW.Cells("Class Id").Value
                                    ROW.Cells("Location Id").Value = PRE_ROW.Cells("Location Id").Value
                                End If
                            ' `Yes` is the dialog's add-new result. `True` here and `False` in the
                            ' Uom Id case tell `MyAddNewItem` which lookup asked.
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(True, ROW)
                        End Select
                    End With
                Case "Uom Id"
                    Dim dia = New DIALOG
                    With dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' `NullOK` is applied to both cells, and the row's item id is passed as
                        ' the second parameter.
                        .Pro_Param.Add(NullOK(ROW.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(ROW.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim row2 = .dgv.SelectedRows(0)
                                ROW.Cells("Uom Id").Value = row2.Cells(0).Value
                                ' Changing the unit refreshes only Comparative Price and the
                                ' column-7 value, not the description, VAT or WHT.
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    Dim UomPrice As List(Of Object) = MyDefUomAndPrice(ROW.Cells("Item Id").Value, ROW.Cells("Uom Id").Value)
                                    Dim DR As DataRow = TryCast(UomPrice(0), DataRow)
                                    ROW.Cells("Comparative Price").Value = DR("DEF_COM_PRICE")
                                    ROW.Cells(7).Value = UomPrice(1)
                                    Calculate_Detail(7, ROW.Index)
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(False, ROW)
                        End Select
                    End With
                ' Description opens the `DESC` text editor seeded with the current text instead of
                ' a lookup list. Trailing spaces are trimmed both going in and coming out.
                Case "Description"
                    Dim CELL = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    Dim dia = New DESC(NullOK(CELL.Value).TrimEnd)
                    If dia.ShowDialog = Windows.Forms.DialogResult.OK Then
                        CELL.Value = dia.T_DESC.Text.TrimEnd
                    End If
                ' The Location and Class cases copy only the id column back.
                Case "Location Id"
                    Dim dia = New DIALOG
                    With dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(ROW.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim row2 = .dgv.SelectedRows(0)
                                ROW.Cells("Location Id").Value = row2.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewLocation(ROW)
                        End Select
                    End With
                Case "Class Id"
                    Dim dia = New DIALOG
                    With dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(ROW.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim row2 = .dgv.SelectedRows(0)
                                ROW.Cells("Class Id").Value = row2.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewClass(ROW)
                        End Select
                    End With
                Case "Account Id"
                    Dim dia = New DIALOG
                    With dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(ROW.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Dim row2 = .dgv.SelectedRows(0)
                                ROW.Cells("Account Id").Value = row2.Cells(0).Value
                                ROW.Cells("Account Name").Value = row2.Cells(1).Value
                                ' Choosing an account also sets Class Id the same way as the item
                                ' case, but not Location Id.
                                If ROW.Index = 0 Then
                                    ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim PRE_ROW = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    ROW.Cells("Class Id").Value = PRE_ROW.Cells("Class Id").Value
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewAccount(ROW)
                        End Select
                    End With
            End Select
            ' `EndEdit` commits the values written into the cells, and `Select` returns focus to
            ' the grid. Both run after every case.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The grid reuses its editing TextBox across cells, so the `KeyDown` handler is removed before
    ''' being added to avoid duplicate calls. On the first show the editor has no handle yet, so
    ''' there is nothing to remove.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    ''' <summary>
    ''' F5 follows the same path as the grid button. F12 opens an inline `SHOW` list under or over
    ''' the edited cell.
    ''' </summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                ' `TopLevel = False` lets the form be added to `Me.Controls` as a child. Its
                ' handlers are wired before the column switch so every opened lookup shares them.
                Dim SHO As SHOW = New SHOW
                SHO.TopLevel = False
                SHO.Pro_TextBox = TXT_GRID
                SHO.Anchor = (AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right)
                Dim DT_GRID As CustomDataGridView = TryCast(SHO.Controls("dgv"), CustomDataGridView)
                AddHandler SHO.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DT_GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DT_GRID.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler SHO.B_ADD.Click, AddressOf Temp_AddNew
                ' The editing TextBox's `Tag` carries the column name. Each lookup case stores a
                ' `CTRL` value that the add and close handlers later act on.
                Select Case TXT_GRID.Tag
                    Case "Item Id"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        SHO.Pro_AddNew = True
                        SHO.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        SHO.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHO.Pro_Param.Add("TRUE")
                        SHO.Pro_Param.Add("TRUE")
                    Case "Location Id"
                        CTRL = CTRL_KEYPRESS.T_LOC
                        SHO.Pro_AddNew = True
                        SHO.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        SHO.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHO.Pro_Param.Add("TRUE")
                    Case "Class Id"
                        CTRL = CTRL_KEYPRESS.T_CLA_DET
                        SHO.Pro_AddNew = True
                        SHO.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        SHO.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHO.Pro_Param.Add("TRUE")
                    Case "Uom Id"
                        CTRL = CTRL_KEYPRESS.T_ITE_UOM
                        SHO.Pro_AddNew = True
                        ' Unlike `BTN_GRID`, the item id is read from cell 0 of the current row
                        ' rather than by column name.
                        Dim ROW = DGV.Rows(DGV.CurrentCell.RowIndex)
                        SHO.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        SHO.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHO.Pro_Param.Add(NullOK(ROW.Cells(0).Value))
                    Case "Account Id"
                        CTRL = CTRL_KEYPRESS.T_ACC_DET
                        SHO.Pro_AddNew = True
                        SHO.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        SHO.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHO.Pro_Param.Add("TRUE")
                    ' Free-text columns have no lookup, so the method leaves before the panel is
                    ' added or shown.
                    Case "Item Name", "Description", "Batch No", "Type Name"
                        Exit Sub
                    Case Else
                        ' Any other column moves the current cell to the first cell of the last
                        ' row instead of opening a list.
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select
                Me.Controls.Add(SHO)
                ' `rec` is the cell's rectangle relative to the grid. If the cell sits in the
                ' lower half, the panel spans from the grid top down to the cell's top; otherwise
                ' it spans from one pixel above the cell's bottom edge to the grid bottom. For
                ' example, with height 400 and `rec.Y` 300, the panel is 300 high at the grid top.
                ' With `rec.Y` 100 and row height 22, it is 400−122+1=279 high, placed at 121
                ' below the grid top.
                Dim rec As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                If rec.Y > DGV.Height / 2 Then
                    SHO.Size = New Size(DGV.Width - rec.Left, rec.Y)
                    SHO.Location = New Point(rec.X + DGV.Left, 0 + DGV.Top)
                Else
                    SHO.Size = New Size(DGV.Width - rec.Left, DGV.Height - rec.Bottom + 1)
                    SHO.Location = New Point(rec.X + DGV.Left, rec.Y + rec.Height - 1 + DGV.Top)
                End If
                SHO.BringToFront()
                SHO.Show()
                SHO.DGV.Focus()
                ' An empty result closes the panel and shows a message. A single row is picked at
                ' once through `DoubleClick_KeyPress`, without waiting for the user.
                Select Case SHO.DGV.RowCount
                    Case 0
                        ' Closing raises `FormClosing`, so `Temp_Form_Closing` puts focus back.
                        SHO.Close()
                        Loading_Message(3, 12)
                    Case 1
                        DoubleClick_KeyPress(DT_GRID)
                End Select
            End If
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the embedded panel by the control name `"SHOW"` and closes it before running the add
    ''' routine chosen by `CTRL`. Header fields such as customer or term are handled alongside the
    ''' grid columns. `T_CLA` passes `Nothing`, while the grid variants pass the current row.
    ''' </summary>
    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        Dim SHO As Form = TryCast(Me.Controls("SHOW"), Form)
        SHO.Close()
        Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_EMP
                MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_PRI_COD
                MyAddNewPriceCode()
            Case CTRL_KEYPRESS.T_CUS
                MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TERM
                MyAddNewTerm()
            Case CTRL_KEYPRESS.T_SA
                MyAddNewShipAddress()
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on header cells report index −1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Enter in the lookup grid picks the row the same way a double-click does.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the header field that opened the lookup, as recorded in `CTRL`. Grid-column
    ''' lookups fall to `Case Else` and refocus `DGV`.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP
                T_EMP.Focus()
            Case CTRL_KEYPRESS.T_PRI_COD
                T_PRI_COD.Focus()
            Case CTRL_KEYPRESS.T_TERM
                T_TERM.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case CTRL_KEYPRESS.T_SA
                T_SA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
End Class
