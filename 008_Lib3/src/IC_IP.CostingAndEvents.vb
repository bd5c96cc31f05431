Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

#Region "Checks"

    ''' <summary>
    ''' True when a line's code is not in Table (keyed by its primary key; Key is one value or the
    ''' values of a composite key). With Lot the table is the item list and the line is also refused
    ''' when its item keeps lots (tin_lot), which a production line cannot be given here.
    ''' </summary>
    Function InvalidLineCode(ByVal Table As DataTable, ByVal Key As Object, ByVal Lot As Boolean) As Boolean
        Dim Found As DataRow = If(TypeOf Key Is Object(), Table.Rows.Find(CType(Key, Object())), Table.Rows.Find(Key))
        If Found Is Nothing Then Return True
        Return Lot AndAlso ToDouble(Found("tin_lot")) <> 0
    End Function

    ''' <summary>Rounds a production line's cost share (column 11, in percent) to the percent decimals.</summary>
    Sub Calc_Costing_Allocation(ByVal Row As DataGridViewRow)
        Row.Cells(11).Value = ToDouble(Row.Cells(11).Value, P_DEC_PER)
    End Sub

    ''' <summary>The production lines' cost shares in all; a save needs 100.</summary>
    ReadOnly Property C_Cost_Allocation As Double
        Get
            Return ToDouble((From R As DataGridViewRow In DGV2.Rows Where R.Cells(11).Value IsNot Nothing Select ToDouble(R.Cells(11).Value, P_DEC_PER)).Sum, P_DEC_PER)
        End Get
    End Property

    ''' <summary>
    ''' One line for the negative-stock check (Ds.Tables(1)): item, location, quantity and unit, taken
    ''' out for a component (DGV1, quantity in column 4) and put in for a product (DGV2, column 8).
    ''' </summary>
    Sub Record_Component(ByVal Row As DataGridViewRow)
        If NullOK(Row.Cells(1).Value) = "" Then Exit Sub
        Dim QTY As Double = ToDouble(Row.Cells(If(Row.DataGridView Is DGV1, 4, 8)).Value, P_DEC_QTY)
        Dim R1 As DataRow = Ds.Tables(1).NewRow
        R1(0) = Row.Cells(1).Value
        R1(1) = Row.Cells(2).Value
        R1(2) = If(Row.DataGridView Is DGV1, -QTY, QTY)
        R1(3) = Row.Cells(3).Value
        Ds.Tables(1).Rows.Add(R1)
    End Sub

#End Region

#Region "Lookup list"

    ''' <summary>
    ''' Applies the row picked in the lookup list (sender) to the field CTRL names: the header boxes,
    ''' or the current line of DGV, then closes the list.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object, ByVal DGV As DataGridView)
        Dim F As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim LIST As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If LIST.SelectedRows.Count = 0 Then Exit Sub
        Dim R As DataGridViewRow = LIST.SelectedRows(0)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", R.Cells(0).Value, "")
                B_N.PerformClick()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Text = R.Cells(0).Value
                T_CLA_NAME.Text = R.Cells(1).Value
            Case Else
                Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_TYPE
                        ROW.Cells("Type").Value = R.Cells(0).Value
                    Case CTRL_KEYPRESS.T_ITE
                        ROW.Cells("Item Id").Value = R.Cells(0).Value
                        ROW.Cells("Item Name").Value = R.Cells(1).Value
                        ROW.Cells("Uom Id").Value = MyDefUomAndPrice(R.Cells(0).Value, "")(0)
                    Case CTRL_KEYPRESS.T_ACC
                        ROW.Cells("Account Id").Value = R.Cells(0).Value
                        ROW.Cells("Account Name").Value = R.Cells(1).Value
                    Case CTRL_KEYPRESS.T_LOC
                        ROW.Cells("Location Id").Value = R.Cells(0).Value
                    Case CTRL_KEYPRESS.T_CLA_D
                        ROW.Cells("Class Id").Value = R.Cells(0).Value
                    Case CTRL_KEYPRESS.T_ITE_UOM
                        ROW.Cells("Uom Id").Value = R.Cells(0).Value
                    Case CTRL_KEYPRESS.T_LOT_NUM
                        ROW.Cells("Lot").Value = R.Cells(0).Value
                        ROW.Cells("Lot Number").Value = R.Cells(1).Value
                End Select
        End Select
        F.Close()
    End Sub

#End Region

#Region "Events"

    Sub IC_IP_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    ''' <summary>F5 opens the lookup of the current column, as the grid's button does.</summary>
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV1.KeyDown, DGV2.KeyDown
        If e.KeyCode = Keys.F5 Then
            If sender Is DGV1 Then BTN_GRID.PerformClick() Else BTN_GRID_1.PerformClick()
        End If
    End Sub

    ''' <summary>The on-hand labels follow the line entered.</summary>
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellEnter, DGV2.CellEnter
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub
        Dim R As DataGridViewRow = CType(sender, DataGridView).Rows(e.RowIndex)
        MyLoadQOH(NullOK(R.Cells("Location Id").Value), NullOK(R.Cells("Item Id").Value), NullOK(R.Cells("Uom Id").Value), T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
    End Sub

    ''' <summary>Emptying a code empties what was filled from it.</summary>
    Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub
        Dim G As DataGridView = CType(sender, DataGridView)
        Dim R As DataGridViewRow = G.Rows(e.RowIndex)
        If NullOK(R.Cells(e.ColumnIndex).Value) <> "" Then Exit Sub
        Select Case G.Columns(e.ColumnIndex).Name
            Case "Item Id" : R.Cells("Item Name").Value = Nothing
            Case "Account Id" : R.Cells("Account Name").Value = Nothing
            Case "Lot Number" : R.Cells("Lot").Value = Nothing
        End Select
    End Sub

    ''' <summary>A click on a check box is committed at once, so CellValueChanged runs without leaving the cell.</summary>
    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellContentClick, DGV1.CellContentDoubleClick
        If e.ColumnIndex <> -1 AndAlso TypeOf DGV1.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then DGV1.EndEdit()
    End Sub

    ''' <summary>
    ''' A typed lot number is taken only when it names a lot in a batch of the line's location and
    ''' item: Lot gets its id and the cell the stored name. Otherwise both are cleared.
    ''' </summary>
    Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellEndEdit, DGV2.CellEndEdit
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub
        Dim G As DataGridView = CType(sender, DataGridView)
        If G.Columns(e.ColumnIndex).Name <> "Lot Number" Then Exit Sub
        Dim R As DataGridViewRow = G.Rows(e.RowIndex)
        Dim NAME As String = NullOK(R.Cells(e.ColumnIndex).Value)
        Dim DT As DataTable = Nothing
        If NAME <> "" Then
            DT = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", "T1.int_lotid, T1.var_name", Nothing,
                          {"T1.var_name", "=", NAME, "AND", "T2.var_locid", "=", NullOK(R.Cells("Location Id").Value), "AND", "T2.var_itemid", "=", NullOK(R.Cells("Item Id").Value)}, Nothing, Nothing)
        End If
        If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
            R.Cells("Lot").Value = DT(0)(0)
            R.Cells(e.ColumnIndex).Value = DT(0)(1)
        Else
            R.Cells("Lot").Value = Nothing
            R.Cells(e.ColumnIndex).Value = Nothing
        End If
    End Sub

#End Region

End Class
