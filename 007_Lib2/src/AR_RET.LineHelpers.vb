Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>What each hidden header box (TXT_HIDE) holds.</summary>
    Private Enum table
        H_DISPER = 0
        H_VATPER = 1
        H_WHTPER = 2
        H_SA_ID = 3
    End Enum

    ''' <summary>The ARR_INDEX slots of the forms this one moves to after posting.</summary>
    Private Enum FormType
        FormAR_RET = 17
        FormGL_JE = 31
    End Enum

    ''' <summary>A line that is sold: not the new-row placeholder, and with an item.</summary>
    Private Function IncomeValue(ByVal Row As DataGridViewRow) As Boolean
        Return Not Row.IsNewRow AndAlso NullOK(Row.Cells("Item Id").Value) <> ""
    End Function

    Private Sub RemoveDetailRow(ByVal Row As DataGridViewRow)
        DGV.Rows.Remove(Row)
    End Sub

    ''' <summary>
    ''' A line of the invoice returned (DORVOLIO_PRO_LOAD_ORDER "AR-RET") into the grid. The
    ''' procedure returns the lines in the grid's column order (its key columns after them), so
    ''' the row goes in by position.
    ''' </summary>
    Private Sub AddPODetail(ByVal Row As DataRow)
        DGV.Rows.Add(Row.ItemArray.Take(DGV.ColumnCount).ToArray)
    End Sub

    ''' <summary>As AddPODetail, for a return made from a sales invoice.</summary>
    Private Sub AddSalesDetail(ByVal Row As DataRow)
        AddPODetail(Row)
    End Sub

    ''' <summary>As AddPODetail, for the invoices listed by Load_Press.</summary>
    Private Sub Load_New(ByVal Row As DataRow)
        AddPODetail(Row)
    End Sub

    ''' <summary>
    ''' What the lines ticked in column Flag ("VAT" or "WHT") are taxed on (the sums of RoundedSums): their
    ''' amounts, less their discounts when tax comes after discount.
    ''' </summary>
    Private Function TaxBase(ByVal Flag As String) As Double
        Dim C As New RoundedSums With {.Owner = Me}
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow AndAlso ToBoolean(R.Cells(Flag).Value)).ToList.ForEach(If(Tax_Bf_Disc, New Action(Of DataGridViewRow)(AddressOf C.AddAmount), AddressOf C.AddNetAmount))
        Return C.Total
    End Function

End Class
