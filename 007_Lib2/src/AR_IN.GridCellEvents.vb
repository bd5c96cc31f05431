' Handles lookup selections and cell events for the detail grid DGV. DoubleClick_KeyPress takes
' the chosen row of a lookup grid and copies its values into header controls or into DGV's current
' row, picking the fields by CTRL. It then closes the form stored under Controls("SHOW"). The DGV
' handlers recompute line and tax figures with Calculate_Detail and Calculate_Tax when chosen
' columns change, and C_TYPE ("General Item Sale" or "Apply to GL Account") decides which column
' indexes count. CellEnter also loads on-hand quantities and locks or unlocks columns from a
' database lock check.
Imports CustomClass.CustomModule
Imports System.Data
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sender must be the lookup grid, and the first selected row is the source of every value.
    ''' Nothing happens when no row is selected. Grid branches write into
    ''' DGV.Rows(DGV.CurrentCell.RowIndex), so DGV needs a current cell. Each branch closes _Form
    ''' once its values are written.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As System.Object)
        ' TryCast gives Nothing when no control named SHOW exists or it is not a Form, and the
        ' later _Form.Close() calls would then throw.
        Dim _Form As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim Grid As CustomClass.CustomDataGridView

        ' Grid is Nothing if sender is not a CustomDataGridView, so the SelectedRows check would
        ' throw.
        Grid = TryCast(sender, CustomClass.CustomDataGridView)
        If Grid.SelectedRows.Count > 0 Then
            Dim objRow As DataGridViewRow = Grid.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.PROGRAM_TYPE
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        ' Grade is cleared only when the program type really changes, compared
                        ' without regard to case, so re-picking "abc" over "ABC" keeps the grade.
                        If Not NullOK(objRow.Cells(0).Value).ToUpper = NullOK(.Cells("Program Type").Value).ToUpper Then
                            .Cells("Grade").Value = Nothing
                        End If
                        .Cells("Program Type").Value = objRow.Cells(0).Value
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.GRADE
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Grade").Value = objRow.Cells(0).Value
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.SESSION
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Session").Value = objRow.Cells(0).Value
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.TERM_START
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        Dim DT1 As DataTable
                        ' Fetches the term type of the row's program type, which is then used to
                        ' find the matching end term.
                        DT1 = GetTable("sch_prog_type T1", "T1.var_term_type", Nothing, New Object() {"T1.var_id", "=", .Cells("Program Type").Value}, Nothing, Nothing)
                        .Cells("Term Start").Value = objRow.Cells(0).Value
                        .Cells("Start Date").Value = objRow.Cells("Start Date").Value
                        .Cells("Acc. Start Date").Value = objRow.Cells("Acc. Start Date").Value
                        ' The end term is the term whose int_order equals the start's Sequence
                        ' plus Num. of Term minus 1. For example, Sequence 3 with 4 terms gives
                        ' order 6. Missing numbers count as 0, and if the program type lookup did
                        ' not return exactly one row, the term type is matched against "".
                        DT1 = GetTable("sch_term T1", "COALESCE(T1.var_id, ''), T1.dat_end, T1.dat_acc_end", Nothing, _
                                       New Object() {"T1.var_term_type", "=", If(DT1.Rows.Count = 1, NullOK(DT1(0)(0)), ""), _
                                       "AND", "T1.int_order", "=", ToDouble(objRow.Cells("Sequence").Value, 0) + ToDouble(.Cells("Num. of Term").Value, 0) - 1}, Nothing, Nothing)
                        ' Unless exactly one term matches, the end fields are cleared so no stale
                        ' end term stays beside the new start term.
                        If DT1.Rows.Count = 1 Then
                            .Cells("Term End").Value = DT1(0)(0)
                            .Cells("End Date").Value = DT1(0)(1)
                            .Cells("Acc. End Date").Value = DT1(0)(2)
                        Else
                            .Cells("Term End").Value = Nothing
                            .Cells("End Date").Value = Nothing
                            .Cells("Acc. End Date").Value = Nothing
                        End If
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.TERM_END
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Term End").Value = objRow.Cells(0).Value
                        .Cells("End Date").Value = objRow.Cells("End Date").Value
                        .Cells("Acc. End Date").Value = objRow.Cells("Acc. End Date").Value
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.ID_SEARCH
                    ' ARR_INDEX(14) is set before B_N is clicked, so that click runs with the new
                    ' index already in place.
                    ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", objRow.Cells(0).Value, "")
                    B_N.PerformClick()
                    _Form.Close()
                Case CTRL_KEYPRESS.CUSTOMER
                    T_CUS.Text = objRow.Cells(0).Value
                    T_CUS_NAME.Text = objRow.Cells(1).Value
                    T_TERM.Text = objRow.Cells("Payment Term").Value
                    ' The due date is recomputed from the new payment term and the document date.
                    ' The TERM branch does the same.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_PRI_COD.Text = objRow.Cells("Price Code").Value
                    ' Ship address and currency follow the customer. Calculate_Master runs last,
                    ' after the price code, term and currency have all been set.
                    MyShipAddress()
                    T_CUR.Text = objRow.Cells("Currency").Value
                    MyCurrency(2)
                    Calculate_Master()
                    _Form.Close()
                Case CTRL_KEYPRESS.EMPLOYEE
                    T_EMP.Text = objRow.Cells(0).Value
                    T_EMP_NAME.Text = objRow.Cells(1).Value
                    _Form.Close()
                Case CTRL_KEYPRESS.PRICE_CODE
                    T_PRI_COD.Text = objRow.Cells(0).Value
                    _Form.Close()
                Case CTRL_KEYPRESS.TERM
                    T_TERM.Text = objRow.Cells(0).Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    _Form.Close()
                Case CTRL_KEYPRESS.CLASS_HD
                    T_CLA.Text = objRow.Cells(0).Value
                    T_CLA_NAME.Text = objRow.Cells(1).Value
                    _Form.Close()
                Case CTRL_KEYPRESS.SALES_PERSON
                    ' The sales person lookup supplies three columns: the first goes to the hidden
                    ' text box, the next two to code and name. NullOK keeps Nothing out of the
                    ' Text properties.
                    TXT_HIDE(3).Text = NullOK(objRow.Cells(0).Value)
                    T_SA.Text = NullOK(objRow.Cells(1).Value)
                    T_SA_NAME.Text = NullOK(objRow.Cells(2).Value)
                    _Form.Close()
                Case CTRL_KEYPRESS.ITEM_DETAIL
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Item Id").Value = objRow.Cells(0).Value
                        .Cells("Item Name").Value = objRow.Cells(1).Value
                        ' Defaults are loaded only in "General Item Sale" mode. MyData(0) holds a
                        ' DataRow of default values and MyData(1) the price put into column 7, and
                        ' "" is passed as the Uom so the item's default applies.
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            Dim MyData As List(Of Object) = MyDefUomAndPrice(.Cells("Item Id").Value, "")
                            ' If MyData(0) is not a DataRow, MyRow is Nothing and the reads below
                            ' throw.
                            Dim MyRow As DataRow = TryCast(MyData(0), DataRow)
                            .Cells("Description").Value = MyRow("DEF_DESC")
                            .Cells("Uom Id").Value = MyRow("DEF_UOM")
                            .Cells("VAT").Value = MyRow("DEF_VAT")
                            .Cells("WHT").Value = MyRow("DEF_SCT")
                            .Cells("Comparative Price").Value = MyRow("DEF_COM_PRICE")
                            .Cells(7).Value = MyData(1)
                            ' Recalculates the line as if column 7 had just been edited, so totals
                            ' reflect the default price.
                            Calculate_Detail(7, .Index)
                        End If
                        ' The first line takes its class from the header T_CLA. Each later line
                        ' copies class and location from the line above, so consecutive lines
                        ' inherit the earlier choices.
                        If .Index = 0 Then
                            .Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            ' DGV.CurrentCell.RowIndex - 1 is the same row as .Index - 1 here, and
                            ' it is never -1 because index 0 takes the other branch.
                            Dim PrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            .Cells("Class Id").Value = PrevRow.Cells("Class Id").Value
                            .Cells("Location Id").Value = PrevRow.Cells("Location Id").Value
                        End If
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.ACC_GL
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Account Id").Value = objRow.Cells(0).Value
                        .Cells("Account Name").Value = objRow.Cells(1).Value
                        ' Same inheritance rule as for items, except that only the class is copied
                        ' in GL mode.
                        If .Index = 0 Then
                            .Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim PrevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            .Cells("Class Id").Value = PrevRow.Cells("Class Id").Value
                        End If
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.LOCATION
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Location Id").Value = objRow.Cells(0).Value
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.CLASS_DT
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Class Id").Value = objRow.Cells(0).Value
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.LOT
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Lot").Value = objRow.Cells(0).Value
                        .Cells("Lot Number").Value = objRow.Cells(1).Value
                    End With
                    _Form.Close()
                Case CTRL_KEYPRESS.UOM
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Uom Id").Value = objRow.Cells(0).Value
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            ' Passing the chosen Uom refetches the comparative and unit price for
                            ' that unit, then column 7 is recalculated.
                            Dim MyData As List(Of Object) = MyDefUomAndPrice(.Cells("Item Id").Value, .Cells("Uom Id").Value)
                            Dim MyRow As DataRow = TryCast(MyData(0), DataRow)
                            .Cells("Comparative Price").Value = MyRow("DEF_COM_PRICE")
                            .Cells(7).Value = MyData(1)
                            Calculate_Detail(7, .Index)
                        End If
                    End With
                    _Form.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' F5 clicks BTN_GRID. Enter in item mode jumps from the columns listed below to the first cell
    ''' of the last row. Delete recalculates the current line.
    ''' </summary>
    Public Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Dim CHK As String
        Select Case e.KeyCode
            Case Is = Keys.F5
                BTN_GRID.PerformClick()
            Case Is = Keys.Enter
                CHK = C_TYPE.Text.Trim
                If CHK = "General Item Sale" Then
                    ' For example, pressing Enter in column 9 moves to column 0 of the last row,
                    ' ready for the next item. Other columns keep the grid's normal Enter
                    ' behaviour.
                    If {6, 7, 8, 9, 10, 11, 12, 13}.Contains(DGV.CurrentCell.ColumnIndex) Then
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                        End If
                    End If
                End If
            Case Is = Keys.Delete
                ' Guarded because CurrentCell is Nothing when the grid has no current cell.
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub

    Public Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        Dim StrLot As String
        Dim DT1 As DataTable
        Dim ENB As Boolean
        ' Index -1 refers to header cells, which need no recalculation. And evaluates both sides,
        ' which is harmless for these plain comparisons.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Dim CHK As String = C_TYPE.Text.Trim
            If CHK = "General Item Sale" Then
                ' Only these column indexes trigger recalculation in item mode. The Lot Number
                ' check below is handled by name instead.
                If {6, 7, 8, 9, 10, 13, 14}.Contains(e.ColumnIndex) Then ENB = True
                If DGV.Columns(e.ColumnIndex).Name = "Lot Number" Then
                    StrLot = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    If StrLot <> "" Then
                        ' The typed lot name is validated against lots that have a batch for this
                        ' row's location and item. A match stores the lot id in Lot and the stored
                        ' name in the cell. No match clears both, and empty text clears only Lot.
                        DT1 = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", "T1.int_lotid, T1.var_name", Nothing, _
                                       New Object() {"T1.var_name", "=", StrLot, _
                                       "AND", "T2.var_locid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Location Id").Value), _
                                       "AND", "T2.var_itemid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Item Id").Value)}, Nothing, Nothing)
                        If DT1.Rows.Count > 0 Then
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = DT1(0)(0)
                            DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DT1(0)(1)
                        Else
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                            DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
                        End If
                    Else
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                    End If
                End If
            ElseIf CHK = "Apply to GL Account" Then
                ' GL mode has its own set of recalculating column indexes.
                If {4, 5, 6, 8, 9}.Contains(e.ColumnIndex) Then ENB = True
            End If
            ' Calculate_Detail runs before Calculate_Tax, so tax is worked from the updated line
            ' values.
            If ENB Then
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
                Calculate_Tax()
            End If
        End If
    End Sub

    Public Sub DGV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And C_TYPE.Text.Trim = "General Item Sale" Then
            ' The row is read from DGV.CurrentCell rather than e.RowIndex.
            Dim ObjRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            '################### LOAD QOH ############################
            Dim LocationId As String = NullOK(ObjRow.Cells("Location Id").Value)
            Dim ItemId As String = NullOK(ObjRow.Cells("Item Id").Value)
            Dim UomId As String = NullOK(ObjRow.Cells("Uom Id").Value)
            ' Quantity on hand for this row's location, item and Uom is shown in the four text
            ' boxes passed in.
            MyLoadQOH(LocationId, ItemId, UomId, {T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL})
            ' GetFunction gets paired names and values P1 to P6: the literal "AR-IN", the document
            ' id, the Line value and cells 0, 3 and 5. A result of 1 means the line is locked.
            Dim LockState As Integer = GetFunction("DORVOLIO_FUN_EDIT_ITE", New Object() {"P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", ObjRow.Cells("Line").Value, "P4", ObjRow.Cells(0).Value, "P5", ObjRow.Cells(3).Value, "P6", ObjRow.Cells(5).Value})
            ' Locked lines block cell deletion, show fewer buttons and make columns 0, 3, 4, 5 and
            ' 22 read-only. Unlocked lines add buttons for those columns and for column 2, and
            ' make 0, 2, 3, 4, 5 and 22 editable again.
            If LockState = 1 Then
                DGV.IsAllowUserToDeleteCells = False
                DGV.ShowButtonIndex = {2, 23, 24, 25, 26, 27, 28, 30, 33}
                For Each Index As Integer In {0, 3, 4, 5, 22}
                    DGV.Columns(Index).ReadOnly = True
                Next
            Else
                DGV.IsAllowUserToDeleteCells = True
                DGV.ShowButtonIndex = {0, 2, 3, 4, 5, 22, 23, 24, 25, 26, 27, 28, 30, 33}
                For Each Index As Integer In {0, 2, 3, 4, 5, 22}
                    DGV.Columns(Index).ReadOnly = False
                Next
            End If
        End If
        ' In item mode, entering Disc % or Disc makes the cell read-only when the row's item
        ' (column 0) is flagged tin_no_disc = 1 in dorvolio_mt_ite.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 And C_TYPE.Text.Trim = "General Item Sale" Then
            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "Disc %", "Disc"
                    Dim DT1 As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"var_id", "=", DGV.Rows(e.RowIndex).Cells(0).Value, "AND", "tin_no_disc", "=", 1}, Nothing, Nothing)
                    If DT1.Rows.Count > 0 Then
                        DGV.CurrentCell.ReadOnly = True
                    Else
                        DGV.CurrentCell.ReadOnly = False
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Bound to both single and double content clicks. For columns 13 and 14 in item mode, or 8 and
    ''' 9 in GL mode, EndEdit commits the edit at once, which raises CellEndEdit and its
    ''' recalculation without waiting for the user to leave the cell.
    ''' </summary>
    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim ENB As Boolean
        Dim CHK As String = C_TYPE.Text.Trim

        If CHK = "General Item Sale" Then
            If {13, 14}.Contains(e.ColumnIndex) Then ENB = True
        ElseIf CHK = "Apply to GL Account" Then
            If {8, 9}.Contains(e.ColumnIndex) Then ENB = True
        End If
        If ENB Then DGV.EndEdit()
    End Sub

    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C_PREFIX.MouseDown
        ' The prefix list is refreshed on mouse down, before the drop-down opens. The cast gives
        ' Nothing if the sender is not a ComboBox.
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
End Class
