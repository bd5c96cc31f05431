Imports CustomClass.CustomModule

Partial Public Class AP_RF
    Inherits System.Windows.Forms.Form

    ''' <summary>Slots of the documents a refund opens in ARR_INDEX (the record each form shows).</summary>
    Enum ARR_FORM
        AP_RET = 8
        AP_DN = 9
        AP_PY = 10
    End Enum

    ''' <summary>The document number column of a refund line; its cell Tag holds the id of the document.</summary>
    Private ReadOnly Property C_NO As DataGridViewColumn
        Get
            Return DGV.Columns(0)
        End Get
    End Property

    ''' <summary>The tick of a line that is refunded.</summary>
    Private ReadOnly Property C_ADJUST As DataGridViewColumn
        Get
            Return DGV.Columns(10)
        End Get
    End Property

    ''' <summary>A refunded document of the stored refund (DORVOLIO_PRO_LOAD_RF table 0), in the grid's column order.</summary>
    Sub AddGrid1(ByVal R As DataRow)
        Dim Row As DataGridViewRow = DGV.Rows(DGV.Rows.Add(R.ItemArray))
        Row.Cells(C_NO.Index).Tag = R(0)
        ' A tick raises CellValueChanged, which sets the whole balance as refund (Calculate_Detail);
        ' the stored refund and what it leaves are put back.
        Row.Cells(9).Value = R(9) : Row.Cells(6).Value = R(6)
    End Sub

    ''' <summary>A GL line of the stored refund (table 1), kept in DT_TEMP.</summary>
    Sub AddGrid2(ByVal R As DataRow)
        DT_TEMP.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>A document of the vendor that can still be refunded (DORVOLIO_PRO_LOAD_RF_PRESS table 0).</summary>
    Sub AddGrid1Press(ByVal R As DataRow)
        AddGrid1(R)
    End Sub

    ''' <summary>A GL line already applied in the refund (table 1), kept in DT_TEMP.</summary>
    Sub AddGrid2Press(ByVal R As DataRow)
        AddGrid2(R)
    End Sub

End Class
