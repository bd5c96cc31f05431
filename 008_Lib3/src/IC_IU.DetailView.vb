Imports CustomClass.CustomModule

Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

    ''' <summary>The name of this document in the period-lock check and its messages.</summary>
    Dim DocName As String = "internal usage"

    ''' <summary>
    ''' Shows one loaded detail line: its values fill the grid's columns in order, and the row keeps
    ''' the line in Tag for the negative-stock check of Permission_Save.
    ''' </summary>
    Sub VIEW_DETAIL(ByVal r As DataRow)
        Dim i As Integer = DGV.Rows.Add(r.ItemArray.Take(DGV.ColumnCount).ToArray)
        DGV.Rows(i).Tag = r
    End Sub

End Class
