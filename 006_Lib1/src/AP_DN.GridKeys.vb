' Handles keyboard and edit events for the detail grid DGV on the AP_DN form. F5 clicks BTN_GRID,
' and F12 opens a SHOW lookup form embedded over the grid, loaded by a procedure chosen from
' TXT_GRID.Tag. The shared CTRL field records which lookup is open: OnKeyDownCell sets it, and
' DoubleClick_KeyPress, Temp_AddNew and Temp_Form_Closing each branch on it to decide what to
' fill, what to add and where focus returns. Choosing a lookup row by double-click or Enter copies
' its values into the grid or header controls and closes SHOW. Finishing an edit, or pressing
' Delete, recalculates line and tax totals for the columns that affect them, based on the document
' type in C_TYPE.
Imports CustomClass

Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F12 builds a fresh SHOW bound to TXT_GRID and routes its closing, double-click, Enter and
    ''' add-new events back to this form. It then picks the procedure and parameters from
    ''' TXT_GRID.Tag, and the embedded form is positioned and shown only after a case has set CTRL.
    ''' </summary>
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim SHOW As New SHOW
                ' A form must have TopLevel set to False before it can be added to Controls as a
                ' child, which happens further down.
                SHOW.TopLevel = False
                SHOW.Pro_TextBox = TXT_GRID
                SHOW.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right

                ' The lookup's grid is found by the control name "dgv" so that its double-click
                ' and KeyDown events can be handled here.
                Dim DGV_TEMP = TryCast(SHOW.Controls("dgv"), CustomDataGridView)
                AddHandler SHOW.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV_TEMP.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV_TEMP.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler SHOW.B_ADD.Click, AddressOf Temp_AddNew

                ' Each case sets CTRL before the lookup opens, because every later handler relies
                ' on it to know which target to fill. Most cases pass the trimmed typed text plus
                ' the string "TRUE" as parameters.
                Select Case TXT_GRID.Tag
                    Case "Item Id"
                        CTRL = CTRL_KEYPRESS.T_ITE
                        ' Pro_AddNew is set for Item, Location, Class, Uom and Account lookups;
                        ' the AC Id and Lot Number lookups leave it unchanged.
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHOW.Pro_Param.Add("TRUE")
                    Case "Location Id"
                        CTRL = CTRL_KEYPRESS.T_LOC
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHOW.Pro_Param.Add("TRUE")
                    Case "Class Id"
                        CTRL = CTRL_KEYPRESS.T_CLA_DET
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHOW.Pro_Param.Add("TRUE")
                    Case "Uom Id"
                        CTRL = CTRL_KEYPRESS.T_ITE_UOM
                        ' For Uom the second parameter is the first cell of the current detail
                        ' row, in place of "TRUE".
                        Dim DGV_ROW = DGV.Rows(DGV.CurrentCell.RowIndex)
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHOW.Pro_Param.Add(NullOK(DGV_ROW.Cells(0).Value))
                    Case "Account Id"
                        CTRL = CTRL_KEYPRESS.T_ACC_DET
                        SHOW.Pro_AddNew = True
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHOW.Pro_Param.Add("TRUE")
                    Case "AC Id"
                        CTRL = CTRL_KEYPRESS.T_AC
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SYS_ADD_COST"
                        SHOW.Pro_Param.Add(TXT_GRID.Text.Trim)
                        SHOW.Pro_Param.Add("TRUE")
                    Case "Lot Number"
                        CTRL = CTRL_KEYPRESS.T_LOT_NUM
                        ' The lot lookup sends the typed text together with the current row's
                        ' Location Id and Item Id, each passed through NullOK.
                        Dim DGV_ROW = DGV.Rows(DGV.CurrentCell.RowIndex)
                        SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        SHOW.Pro_Param.Add(NullOK(TXT_GRID.Text.Trim))
                        SHOW.Pro_Param.Add(NullOK(DGV_ROW.Cells("Location Id").Value))
                        SHOW.Pro_Param.Add(NullOK(DGV_ROW.Cells("Item Id").Value))
                    ' These columns have no lookup, so F12 returns without showing SHOW.
                    Case "Item Name", "Description", "Batch No", "Type Name"
                        Exit Sub
                    Case Else
                        ' For any other column, F12 moves the current cell to the first cell of
                        ' the last row instead of opening a lookup.
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select

                With SHOW
                    Controls.Add(SHOW)
                    ' cutOverflow False returns the whole cell rectangle, relative to DGV, even
                    ' when the cell is partly scrolled out; DGV.Left and DGV.Top convert it to
                    ' form coordinates. The width always runs from the cell's left edge to the
                    ' grid's right edge.
                    Dim CellRect1 As Rectangle = DGV.GetCellDisplayRectangle(ColumnIndex:=DGV.CurrentCell.ColumnIndex, RowIndex:=DGV.CurrentCell.RowIndex, cutOverflow:=False)
                    ' If the cell is in the lower half, the lookup fills the space above it.
                    ' Example: Height 400 and cell Y 300 gives a height of 300 placed at DGV.Top.
                    ' Otherwise it sits below the cell: Y 50 and cell height 22 gives a height of
                    ' 400-72+1=329 at DGV.Top+71, overlapping the cell by one pixel.
                    If CellRect1.Y > DGV.Height / 2 Then
                        SHOW.Size = New Size(DGV.Width - CellRect1.Left, CellRect1.Y)
                        SHOW.Location = New Point(CellRect1.X + DGV.Left, 0 + DGV.Top)
                    Else
                        SHOW.Size = New Size(DGV.Width - CellRect1.Left, DGV.Height - CellRect1.Bottom + 1)
                        SHOW.Location = New Point(CellRect1.X + DGV.Left, CellRect1.Y + CellRect1.Height - 1 + DGV.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' The row count is read after Show. With no rows the lookup closes and a
                    ' warning appears; with exactly one row, that row is chosen at once as if
                    ' double-clicked.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(mtMessageWarnning, mkNoData)
                        Case 1
                            DoubleClick_KeyPress(DGV_TEMP)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(mtMessageError, mkError, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the lookup first, which moves focus through Temp_Form_Closing, and refreshes the
    ''' form. It then runs the add-new routine that matches CTRL; the detail cases pass the current
    ''' grid row. Item and Uom both call MyAddNewItem, differing only in the Boolean flag.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The open lookup is located in Controls by the key "SHOW"; DoubleClick_KeyPress finds it
        ' the same way.
        Dim SHOW As Form = TryCast(Controls("SHOW"), Form)
        SHOW.Close() : Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ITE
                MyAddNewItem(True, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_VEN
                MyAddNewVendor()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_LOC
                MyAddNewLocation(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ITE_UOM
                MyAddNewItem(False, DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ACC_DET
                MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_TERM
                MyAddNewTerm()
        End Select
    End Sub
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Clicks on header cells report index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Focus returns to the header text box that matches CTRL; every detail-grid lookup returns
    ''' focus to DGV.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_VEN
                T_VEN.Focus()
            Case CTRL_KEYPRESS.T_TERM
                T_TERM.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the first selected row of the lookup grid into the target chosen by CTRL, then closes
    ''' the lookup. If no row is selected, nothing happens and the lookup stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim SHOW As Form = TryCast(Controls("SHOW"), Form)
        Dim DGV_TEMP As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV_TEMP.SelectedRows.Count > 0 Then
            Dim DGV_ROW = DGV_TEMP.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' Slot 9 of ARR_INDEX receives INDEX_NUM's result for the chosen key, and B_N
                    ' is then clicked before the lookup closes.
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", DGV_ROW.Cells(0).Value, "")
                    B_N.PerformClick() : SHOW.Close()

                Case CTRL_KEYPRESS.T_VEN
                    ' Choosing a vendor also brings its payment term and currency. The due date is
                    ' recomputed from the term and the document date, then MyCurrency(2) and
                    ' Calculate_Master update the dependent header values.
                    T_VEN.Text = DGV_ROW.Cells(0).Value
                    T_VEN_NAME.Text = DGV_ROW.Cells(1).Value
                    T_TERM.Text = DGV_ROW.Cells("Payment Term").Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date)
                    T_CUR.Text = DGV_ROW.Cells("Currency").Value : MyCurrency(2)
                    Calculate_Master() : SHOW.Close()

                Case CTRL_KEYPRESS.T_TERM
                    T_TERM.Text = DGV_ROW.Cells(0).Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date)
                    SHOW.Close()

                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = DGV_ROW.Cells(0).Value
                    T_CLA_NAME.Text = DGV_ROW.Cells(1).Value
                    SHOW.Close()

                Case CTRL_KEYPRESS.T_ITE
                    Dim DGV_DET = DGV.Rows(DGV.CurrentCell.RowIndex)

                    DGV_DET.Cells("Item Id").Value = DGV_ROW.Cells(0).Value
                    DGV_DET.Cells("Item Name").Value = DGV_ROW.Cells(1).Value
                    ' MyDefUomAndPrice with a blank uom returns a DataRow of defaults at index 0
                    ' and a value at index 1. That value goes into column 7, and
                    ' Calculate_Detail(7, row) recomputes the line as though column 7 had been
                    ' edited.
                    If C_TYPE.Text.Trim() = "Purchase Inventory" Then
                        Dim DEF_ARR = MyDefUomAndPrice(DGV_DET.Cells("Item Id").Value, "")
                        Dim DEF_DR = TryCast(DEF_ARR(0), DataRow)
                        DGV_DET.Cells("Description").Value = DEF_DR("DEF_DESC")
                        DGV_DET.Cells("Uom Id").Value = DEF_DR("DEF_UOM")
                        DGV_DET.Cells("VAT").Value = DEF_DR("DEF_VAT")
                        DGV_DET.Cells("WHT").Value = DEF_DR("DEF_WHT")
                        DGV_DET.Cells(7).Value = DEF_ARR(1)
                        Calculate_Detail(7, DGV_DET.Index)
                    End If

                    ' Class Id carries down the grid: the first row takes the header T_CLA, and
                    ' each later row copies the row above it. Additional Costing also copies AC Id
                    ' and AC Name; other types copy Location Id.
                    If DGV_DET.Index = 0 Then
                        DGV_DET.Cells("Class Id").Value = T_CLA.Text.Trim()
                    Else
                        Dim DGV_ROW_PREV = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        DGV_DET.Cells("Class Id").Value = DGV_ROW_PREV.Cells("Class Id").Value

                        If C_TYPE.Text.Trim() = "Additional Costing" Then
                            DGV_DET.Cells("AC Id").Value = DGV_ROW_PREV.Cells("AC Id").Value
                            DGV_DET.Cells("AC Name").Value = DGV_ROW_PREV.Cells("AC Name").Value
                        Else
                            DGV_DET.Cells("Location Id").Value = DGV_ROW_PREV.Cells("Location Id").Value
                        End If
                    End If

                    'Lot No
                    If C_TYPE.Text.Trim() = "Additional Costing" Then
                        ' BatchLoc returns the batch at index 0 and the location at index 1. For
                        ' Additional Costing this replaces any Location Id copied from the
                        ' previous row.
                        Dim LOTNO_LOCID() As String = BatchLoc(DGV_ROW.Cells(0).Value)
                        DGV_DET.Cells("Batch No").Value = LOTNO_LOCID(0)
                        DGV_DET.Cells("Location Id").Value = LOTNO_LOCID(1)
                    End If
                    SHOW.Close()

                Case CTRL_KEYPRESS.T_LOC
                    Dim DGV_DET = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_DET.Cells("Location Id").Value = DGV_ROW.Cells(0).Value
                    SHOW.Close()

                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim DGV_DET = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_DET.Cells("Account Id").Value = DGV_ROW.Cells(0).Value
                    DGV_DET.Cells("Account Name").Value = DGV_ROW.Cells(1).Value

                    ' The same carry-down as for items: row 0 takes the header class, and later
                    ' rows copy the class of the row above.
                    If DGV_DET.Index = 0 Then
                        DGV_DET.Cells("Class Id").Value = T_CLA.Text.Trim()
                    Else
                        Dim DGV_ROW_PREV = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        DGV_DET.Cells("Class Id").Value = DGV_ROW_PREV.Cells("Class Id").Value
                    End If
                    SHOW.Close()

                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim DGV_DET = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_DET.Cells("Class Id").Value = DGV_ROW.Cells(0).Value

                    SHOW.Close()

                Case CTRL_KEYPRESS.T_ITE_UOM
                    Dim DGV_DET = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_DET.Cells("Uom Id").Value = DGV_ROW.Cells(0).Value

                    If C_TYPE.Text.Trim() = "Purchase Inventory" Then
                        ' After a unit change, the value for the item and its chosen uom is
                        ' reloaded into column 7, and the line is recomputed.
                        Dim DEF_ARR = MyDefUomAndPrice(DGV_DET.Cells("Item Id").Value, DGV_DET.Cells("Uom Id").Value)
                        DGV_DET.Cells(7).Value = DEF_ARR(1)
                        Calculate_Detail(7, DGV_DET.Index)
                    End If
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_AC
                    Dim DGV_DET = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DGV_DET.Cells("AC Id").Value = DGV_ROW.Cells(0).Value
                    DGV_DET.Cells("AC Name").Value = DGV_ROW.Cells(1).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_LOT_NUM
                    Dim DGV_DET = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ' The lookup's first column goes into the Lot cell and its second into the
                    ' visible Lot Number cell, matching what DGV_CellEndEdit writes for a typed
                    ' lot.
                    DGV_DET.Cells("Lot").Value = DGV_ROW.Cells(0).Value
                    DGV_DET.Cells("Lot Number").Value = DGV_ROW.Cells(1).Value
                    SHOW.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Enter on Purchase Inventory columns 6 through 13 jumps to the first cell of the last row.
    ''' The other types do nothing on Enter, and Delete recalculates the line for the current cell.
    ''' </summary>
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()

            Case Keys.Enter
                Dim Type_Name = C_TYPE.Text.Trim
                Select Case Type_Name
                    Case "Purchase Inventory"
                        Dim CELL() As Integer = {6, 7, 8, 9, 10, 11, 12, 13}
                        If CELL.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            End If
                        End If

                    Case "Additional Costing"

                    Case "Apply to GL Account"

                End Select

            Case Keys.Delete
                Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub

    ''' <summary>
    ''' For each type, only certain column indexes set ACTION. When it is set, Calculate_Detail
    ''' recomputes the row and Calculate_Tax runs afterwards, so the tax always reflects the updated
    ''' line.
    ''' </summary>
    Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Dim ACTION As Boolean
            Dim Type_Name = C_TYPE.Text.Trim
            If Type_Name = "Purchase Inventory" Then
                Dim CELL_NUM() As Integer = {6, 7, 8, 9, 10, 13, 14}
                If CELL_NUM.Contains(e.ColumnIndex) Then
                    ACTION = True
                End If

                ' A typed lot number is checked against lots that have a batch for the row's
                ' location and item. A match rewrites the cell with the stored name and sets Lot
                ' to its id; no match clears both cells; a blank entry clears only Lot.
                If DGV.Columns(e.ColumnIndex).Name = "Lot Number" Then
                    Dim LOT_NO = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    If LOT_NO <> "" Then
                        ' The condition is passed as column, operator, value groups joined by
                        ' "AND". Row 0 of the result supplies the lot id and name.
                        Dim DT = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", "T1.int_lotid, T1.var_name",
                                          Nothing, New Object() {"T1.var_name", "=", LOT_NO, "AND", "T2.var_locid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Location Id").Value),
                                           "AND", "T2.var_itemid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Item Id").Value)}, Nothing, Nothing)

                        If DT.Rows.Count > 0 Then
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = DT(0)(0)
                            DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DT(0)(1)
                        Else
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                            DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
                        End If
                    Else
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                    End If
                End If
            ElseIf Type_Name = "Apply to GL Account" Then
                Dim CELL_NUM() As Integer = {4, 5, 6, 8, 9}
                If CELL_NUM.Contains(e.ColumnIndex) Then
                    ACTION = True
                End If
            End If

            If ACTION Then
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
                Calculate_Tax()
            End If
        End If
    End Sub

End Class
