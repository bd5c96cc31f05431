' Handles the events of the IC_IA form's lookups and of its DGV grid. A lookup grid in the form
' found as "SHOW" passes its selected row to DoubleClick_KeyPress. Depending on the CTRL value,
' that method writes the picked values into the header boxes or into DGV's current row, then
' closes SHOW. The DGV handlers keep each row consistent: entering a cell refreshes the QOH
' displays and sets whether column 3 can be edited, and clearing key cells blanks the cells that
' depend on them. Finishing an edit resolves a typed lot name or strips minus signs from Quantity
' and Cost.
Imports CustomClass

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless the sender grid has a selected row. Each matched CTRL case closes SHOW
    ''' after writing its values, so when CTRL matches no case the lookup stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim SHOW As Form = TryCast(Controls("SHOW"), Form)
        Dim LookupGrid As CustomDataGridView = TryCast(sender, CustomDataGridView)
        Dim Picked As DataGridViewRow
        If LookupGrid.SelectedRows.Count > 0 Then
            Picked = LookupGrid.SelectedRows(0)
            Select Case CTRL
                Case Is = CTRL_KEYPRESS.TXT_S
                    ' ARR_INDEX(OFFSET.IC_IA) must be set before B_N is clicked, because B_N runs
                    ' immediately.
                    ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", Picked.Cells(0).Value, "")
                    B_N.PerformClick()
                    SHOW.Close()
                Case Is = CTRL_KEYPRESS.DGV
                    ' The picked row's cells 0 and 1 give Item Id and Item Name. The first element
                    ' of MyDefUomAndPrice's list fills Uom Id, and elements 0 and 1 of BatchLoc's
                    ' array fill Batch No and Location Id.
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Item Id").Value = Picked.Cells(0).Value
                        .Cells("Item Name").Value = Picked.Cells(1).Value
                        Dim ITEM As List(Of Object) = MyDefUomAndPrice(.Cells("Item Id").Value, "")
                        .Cells("Uom Id").Value = ITEM(0)
                        Dim DATA() As String = BatchLoc(.Cells("Item Id").Value)
                        .Cells("Batch No").Value = DATA(0)
                        .Cells("Location Id").Value = DATA(1)
                        ' A Class Id that is already filled is kept. When it is blank, the first
                        ' row takes it from T_CLA and later rows copy it from the row directly
                        ' above.
                        If .Index = 0 Then
                            If NullOK(.Cells("Class Id").Value) = "" Then .Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim PREV As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            If NullOK(.Cells("Class Id").Value) = "" Then .Cells("Class Id").Value = PREV.Cells("Class Id").Value
                            ' Takes the last committed row whose column 6 is blank. This can be
                            ' the current row itself.
                            Dim ROW = (From r1 As DataGridViewRow In DGV.Rows Where Not r1.IsNewRow And NullOK(r1.Cells(6).Value) = "").LastOrDefault
                            ' The location is only borrowed when BatchLoc gave neither a batch nor
                            ' a location.
                            If NullOK(.Cells("Location Id").Value) = "" And NullOK(.Cells("Batch No").Value) = "" And Not IsNothing(ROW) Then
                                .Cells("Location Id").Value = ROW.Cells("Location Id").Value
                            End If
                        End If
                        SHOW.Close()
                    End With
                Case Is = CTRL_KEYPRESS.T_TYPE
                    DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Adjustment Type").Value = Picked.Cells(0).Value
                    SHOW.Close()
                Case Is = CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = Picked.Cells(0).Value
                    T_CLA_NAME.Text = Picked.Cells(1).Value
                    SHOW.Close()
                Case Is = CTRL_KEYPRESS.LOCID
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Location Id").Value = Picked.Cells(0).Value
                        SHOW.Close()
                    End With
                Case Is = CTRL_KEYPRESS.CLAID
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Class Id").Value = Picked.Cells(0).Value
                        SHOW.Close()
                    End With
                Case Is = CTRL_KEYPRESS.UOMID
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Uom Id").Value = Picked.Cells(0).Value
                        SHOW.Close()
                    End With
                Case Is = CTRL_KEYPRESS.LOTID
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        .Cells("Lot").Value = Picked.Cells(0).Value
                        .Cells("Lot Number").Value = Picked.Cells(1).Value
                        SHOW.Close()
                    End With
            End Select
        End If
    End Sub
    ''' <summary>
    ''' F5 clicks BTN_GRID. Enter acts only when C_TYPE reads "inventory adjustment" and the current
    ''' column is 7 or 8; any other key or column is left to the grid.
    ''' </summary>
    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Is = Keys.F5
                BTN_GRID.PerformClick()
            Case Is = Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case Is = "inventory adjustment"
                        Dim QtyCostColumns() As Integer = {7, 8}
                        If QtyCostColumns.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then
                                ' For example, Enter in column 8 of row 2 in a 5-row grid moves
                                ' the current cell to row 4, column 0.
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            Else
                            End If
                        Else
                        End If
                    Case Else
                End Select
            Case Else
        End Select
    End Sub
    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        ' Header cells report index -1 and are skipped.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                ' Every cell entry refreshes T_LOC, T_LOC_ALL, T_QOH and T_QOH_ALL from this row's
                ' location, item and UOM.
                MyLoadQOH(NullOK(.Cells("Location Id").Value), NullOK(.Cells("Item Id").Value), NullOK(.Cells("Uom Id").Value), T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
                Select Case e.ColumnIndex
                    ' ReadOnly is set on the whole of column 3, so it follows the row most
                    ' recently entered. Column 3 stays editable, with ShowButton on, only while
                    ' column 6 is blank. Every other column turns ShowButton on.
                    Case Is = 3
                        If NullOK(.Cells(6).Value) = "" Then
                            DGV.Columns(3).ReadOnly = False
                            DGV.ShowButton = True
                        Else
                            DGV.Columns(3).ReadOnly = True
                            DGV.ShowButton = False
                        End If
                    Case Else
                        DGV.ShowButton = True
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' Clearing column 0 blanks column 1, and clearing column 6 blanks column 3. When column 3 held
    ''' a value, that blank raises this event again for column 3, which then blanks columns 10 and
    ''' 11.
    ''' </summary>
    Public Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                Select Case e.ColumnIndex
                    Case Is = 0
                        If NullOK(.Cells(e.ColumnIndex).Value) = "" Then .Cells(1).Value = Nothing
                    Case Is = 3
                        ' Both assignments after the colon belong to the single-line If, so
                        ' neither runs while column 3 has a value.
                        If NullOK(.Cells(e.ColumnIndex).Value) = "" Then .Cells(10).Value = Nothing : .Cells(11).Value = Nothing
                    Case Is = 6
                        If NullOK(.Cells(e.ColumnIndex).Value) = "" Then .Cells(3).Value = Nothing
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' MyIcon is given the form itself when it loads.
    ''' </summary>
    Public Sub IC_IA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub
    Public Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            Select Case DGV.Columns(e.ColumnIndex).Name
                ' A typed lot name is accepted only if it matches a lot joined to a batch row with
                ' this row's Location Id and Item Id.
                Case Is = "Lot Number"
                    Dim NAME As String = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    If Not NAME = "" Then
                        Dim DT = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", "T1.int_lotid, T1.var_name", Nothing, {"T1.var_name", "=", NAME, "AND", "T2.var_locid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Location Id").Value), "AND", "T2.var_itemid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Item Id").Value)}, Nothing, Nothing)
                        If DT.Rows.Count > 0 Then
                            ' On a match, the lot id goes into Lot and the name is rewritten as
                            ' stored in the table. With no match, both cells are cleared.
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = DT(0)(0)
                            DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DT(0)(1)
                        Else
                            DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                            DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
                        End If
                    Else
                        ' A blank name clears only the Lot cell.
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                    End If
                Case Else
                    If (DGV.Columns(e.ColumnIndex).Name = "Quantity" Or DGV.Columns(e.ColumnIndex).Name = "Cost") Then
                        With DGV.Rows(e.RowIndex)
                            If ToDouble(.Cells("Batch No").Value, 0) = 0 Then
                                .Cells("Quantity").Value = ToDouble(NullOK(.Cells("Quantity").Value).Replace("-", ""), P_DEC_QTY_FUN)
                                .Cells("Cost").Value = ToDouble(NullOK(.Cells("Cost").Value).Replace("-", ""), P_DEC_QTY_FUN)
                            End If
                        End With
                    End If
            End Select
        End If
    End Sub
End Class
