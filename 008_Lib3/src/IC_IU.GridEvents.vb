' Event handlers for the DGV grid keep each row's linked columns consistent while the user edits.
' Clearing a key column clears the column paired with it, and moving "Usage Type" (column 3) away
' from "Apply to Item Costing" wipes columns 10, 12 and 14. Entering a cell calls MyLoadQOH with
' that row's location, item and UOM ids, and unlocks columns 10, 12 and 14 only for that usage
' type. Finishing an edit of "Lot Number" looks the name up for the row's location and item, then
' stores the matched id in "Lot" or clears both cells.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports CustomClass.CustomFunctions
Imports CustomClass.App
Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CTRL_KEYPRESS is For Grid Controls's KeyPress handle
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        ''' <summary>
        ''' No member has an explicit value, so they number 0 to 11 in declaration order.
        ''' </summary>
        T_ID
        T_ITE
        T_ITE_UOM
        T_LOT_NUM
        T_TYPE
        T_LOC
        T_CLA
        T_CLA_D
        T_ACC
        T_APP_AC
        T_APP_ITE
        T_APP_BAT
    End Enum
    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header cells report index -1 and are ignored.
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then

        Else
            Dim R As DataGridViewRow
            R = DGV.Rows(e.RowIndex)
            Select Case e.ColumnIndex
                Case 3
                    If NullOK(R.Cells(e.ColumnIndex).Value) <> "Apply to Item Costing" Then
                        ' Each assignment raises CellValueChanged again, so clearing column 10
                        ' then clears columns 11 and 14, and clearing 12 and 14 clears 13 and 15.
                        R.Cells(10).Value = Nothing
                        R.Cells(12).Value = Nothing
                        R.Cells(14).Value = Nothing
                    End If
                Case 0
                    ' An empty column 0 drops its paired column 1, and the cases below pair 8 with
                    ' 9, 10 with 11 and 14, 12 with 13, and 14 with 15.
                    If NullOK(R.Cells(e.ColumnIndex).Value) = "" Then
                        R.Cells(1).Value = Nothing
                    End If
                Case 8
                    If NullOK(R.Cells(e.ColumnIndex).Value) = "" Then
                        R.Cells(9).Value = Nothing
                    End If
                Case 10
                    If NullOK(R.Cells(e.ColumnIndex).Value) = "" Then
                        R.Cells(11).Value = Nothing
                        R.Cells(14).Value = Nothing
                    End If
                Case 12
                    If NullOK(R.Cells(e.ColumnIndex).Value) = "" Then
                        R.Cells(13).Value = Nothing
                    End If
                Case 14
                    If NullOK(R.Cells(e.ColumnIndex).Value) = "" Then
                        R.Cells(15).Value = Nothing
                    End If
            End Select
        End If
    End Sub
    Public Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim R As DataGridViewRow
            R = DGV.Rows(e.RowIndex)
            ' This runs on every cell entry, before the column check, so the MyLoadQOH display
            ' follows whichever row is current.
            MyLoadQOH(NullOK(R.Cells("Location Id").Value), NullOK(R.Cells("Item Id").Value), NullOK(R.Cells("Uom Id").Value), T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
            Select Case e.ColumnIndex
                Case 10, 12, 14
                    ' This is the same usage-type test that clears these columns in
                    ' DGV_CellValueChanged, so they can only be filled while it holds.
                    If NullOK(R.Cells("Usage Type").Value) = "Apply to Item Costing" Then
                        DGV.ShowButton = True
                        R.Cells(e.ColumnIndex).ReadOnly = False
                    Else
                        DGV.ShowButton = False
                        R.Cells(e.ColumnIndex).ReadOnly = True
                    End If
                Case Else
                    ' Other columns get the button back but keep their ReadOnly state.
                    DGV.ShowButton = True
            End Select

        End If
    End Sub

    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim IsBtn As Boolean
        ' Only column 11 commits on click, so its new value reaches DGV_CellValueChanged without
        ' waiting for the cell to lose focus.
        If {11}.Contains(e.ColumnIndex) Then
            IsBtn = True
        End If
        If IsBtn Then
            DGV.EndEdit()
        End If
    End Sub

    Public Sub IC_IU_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Public Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            If DGV.Columns(e.ColumnIndex).Name = "Lot Number" Then
                Dim LotName As String = NullOK(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                If Not LotName = "" Then
                    ' Matches the typed name against lots that have a batch for this row's
                    ' location and item.
                    Dim T As DataTable = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", "T1.int_lotid, T1.var_name", Nothing, {"T1.var_name", "=", LotName, "AND", "T2.var_locid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Location Id").Value), "AND", "T2.var_itemid", "=", NullOK(DGV.Rows(e.RowIndex).Cells("Item Id").Value)}, Nothing, Nothing)
                    If T.Rows.Count > 0 Then
                        ' The first match wins: column 0 is int_lotid and column 1 is var_name,
                        ' which replaces the typed text.
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = T(0)(0)
                        DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = T(0)(1)
                    Else
                        ' With no match, both the id and the typed name are discarded.
                        DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                        DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
                    End If
                Else
                    ' An emptied name also clears the stored lot id.
                    DGV.Rows(e.RowIndex).Cells("Lot").Value = Nothing
                End If
            End If
        End If
    End Sub

End Class
