Imports CustomClass.CustomModule

Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    ''' <summary>Key of the last detail line Insert_Detail wrote from this form; it only goes up.</summary>
    Dim M_TRANSACTION_KEY As Integer

    ''' <summary>
    ''' A typed lot number is taken only when it names a lot in a batch of the line's source location
    ''' and item: Lot gets its id and the cell the stored name. Otherwise both are cleared.
    ''' </summary>
    Public Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then Exit Sub
        If DGV.Columns(e.ColumnIndex).Name <> "Lot Number" Then Exit Sub
        Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
        Dim NAME As String = NullOK(R.Cells(e.ColumnIndex).Value)
        Dim DT As DataTable = Nothing
        If NAME <> "" Then
            DT = GetTable("dorvolio_sys_lot T1 INNER JOIN dorvolio_sl_ic_batch T2 ON T1.int_lotid = T2.int_lotid", "T1.int_lotid, T1.var_name", Nothing,
                          {"T1.var_name", "=", NAME, "AND", "T2.var_locid", "=", NullOK(R.Cells("From Location Id").Value), "AND", "T2.var_itemid", "=", NullOK(R.Cells("From Item Id").Value)}, Nothing, Nothing)
        End If
        If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then
            R.Cells("Lot").Value = DT(0)(0)
            R.Cells(e.ColumnIndex).Value = DT(0)(1)
        Else
            R.Cells("Lot").Value = Nothing
            R.Cells(e.ColumnIndex).Value = Nothing
        End If
    End Sub

End Class
