Imports CustomClass.CustomModule

Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    ''' <summary>The ARR_INDEX slot of this form.</summary>
    Private Enum Type_Manu
        AR_CN = 18
    End Enum

    ''' <summary>The two kinds of credit note, as C_TYPE shows them.</summary>
    Private Class DT_SUB
        Public Const S_1 As String = "General Item Sale"
        Public Const S_2 As String = "Apply to GL Account"
    End Class

    ''' <summary>
    ''' What the lines ticked in column Flag ("VAT" or "WHT") are taxed on: their amounts, less their
    ''' discounts when tax comes after discount.
    ''' </summary>
    Private Function TaxBase(ByVal Flag As String) As Double
        Return ToDouble(DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow AndAlso ToBoolean(R.Cells(Flag).Value)).Sum(Function(R) ToDouble(R.Cells(If(Tax_Bf_Disc, "Amount", "Net")).Value, P_DEC_AMT_FOR)), P_DEC_AMT_FOR)
    End Function

End Class
