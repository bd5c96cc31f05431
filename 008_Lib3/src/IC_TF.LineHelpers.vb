Imports CustomClass.CustomModule

Partial Public Class IC_TF
    Inherits System.Windows.Forms.Form

    ''' <summary>True when lot numbers are in use and the line's item (column 0) keeps lots.</summary>
    Function SysLot(ByVal Row As DataGridViewRow) As Boolean
        If Not System_EnableLotNumber Then Return False
        Dim DT As DataTable = GetTable("dorvolio_mt_ite", "COALESCE(tin_lot, 0)", Nothing, {"var_id", "=", NullOK(Row.Cells(0).Value)}, Nothing, Nothing)
        Return DT.Rows.Count > 0 AndAlso ToDouble(DT(0)(0)) <> 0
    End Function

    ''' <summary>Shows one loaded detail line; its values fill the grid's columns in order.</summary>
    Sub Set_Data(ByVal Row As DataRow)
        DGV.Rows.Add(Row.ItemArray.Take(DGV.ColumnCount).ToArray)
    End Sub

End Class
