Imports CustomClass.CustomModule

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    ''' <summary>A filled line that has a location, the kind a new line takes its location from.</summary>
    Function IsLocationRow(ByVal Row As DataGridViewRow) As Boolean
        Return Not Row.IsNewRow AndAlso NullOK(Row.Cells("Location Id").Value) <> ""
    End Function

    ''' <summary>
    ''' One line for the negative-stock check (Ds.Tables(1)), as IC_TF writes them: item, location, the
    ''' quantity the line changes and its unit.
    ''' </summary>
    Sub Insert_Exceed_Detail(ByVal Row As DataGridViewRow)
        Dim R1 As DataRow = Ds.Tables(1).NewRow
        R1(0) = Row.Cells("Item Id").Value
        R1(1) = Row.Cells("Location Id").Value
        R1(2) = ToDouble(Row.Cells(7).Value, P_DEC_QTY_FUN)
        R1(3) = Row.Cells("Uom Id").Value
        Ds.Tables(1).Rows.Add(R1)
    End Sub

End Class
