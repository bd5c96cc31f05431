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

    ''' <summary>1 for a ticked (true) value, else 0.</summary>
    Private Function ToBol(ByVal Value As Object) As Integer
        Return If(ToBoolean(Value), 1, 0)
    End Function

    ''' <summary>
    ''' The cost of one Uom of Item at location Whs on date D (DORVOLIO_FUN_ITEM_COST, in home
    ''' currency), in the credit note's currency at Rate.
    ''' </summary>
    Private Function DefUomCost(ByVal Item As String, ByVal Uom As String, ByVal Whs As String, ByVal D As Date, ByVal Rate As Double) As Double
        Dim Cost As Double = ToDouble(GetFunction("DORVOLIO_FUN_ITEM_COST", "P1", Item, "P2", Uom, "P3", Whs, "P4", D.ToString("yyyy-MM-dd")))
        Return ToDouble(Cost / If(Rate <= 0, 1, Rate), P_DEC_COST_FOR)
    End Function

    ' The grid columns the line and total calculations use, by the names GridProperty gives the
    ' "General Item Sale" and "Apply to GL Account" layouts.
    Private ReadOnly Property DGV_Qty As DataGridViewColumn
        Get
            Return DGV.Columns("Qty")
        End Get
    End Property

    Private ReadOnly Property DGV_Price As DataGridViewColumn
        Get
            Return DGV.Columns("Price")
        End Get
    End Property

    Private ReadOnly Property DGV_Pri As DataGridViewColumn
        Get
            Return DGV.Columns("Price")
        End Get
    End Property

    Private ReadOnly Property DGV_Amt As DataGridViewColumn
        Get
            Return DGV.Columns("Amount")
        End Get
    End Property

    Private ReadOnly Property DGV_Dper As DataGridViewColumn
        Get
            Return DGV.Columns("Disc %")
        End Get
    End Property

    Private ReadOnly Property DGV_Disc As DataGridViewColumn
        Get
            Return DGV.Columns("Disc")
        End Get
    End Property

    Private ReadOnly Property DGV_Amt_Incld As DataGridViewColumn
        Get
            Return DGV.Columns("Net")
        End Get
    End Property

    Private ReadOnly Property DGV_Tax As DataGridViewColumn
        Get
            Return DGV.Columns("VAT")
        End Get
    End Property

    Private ReadOnly Property DGV_Whs As DataGridViewColumn
        Get
            Return DGV.Columns("Location Id")
        End Get
    End Property

    Private ReadOnly Property DGV_Uom As DataGridViewColumn
        Get
            Return DGV.Columns("Uom Id")
        End Get
    End Property

    Private ReadOnly Property DGV_Desc As DataGridViewColumn
        Get
            Return DGV.Columns("Description")
        End Get
    End Property

    Private ReadOnly Property DGV_Note As DataGridViewColumn
        Get
            Return DGV.Columns("Note")
        End Get
    End Property

    Private ReadOnly Property DGV_Offset As DataGridViewColumn
        Get
            Return DGV.Columns("Offset")
        End Get
    End Property

    Private ReadOnly Property DGV_Num_Of As DataGridViewColumn
        Get
            Return DGV.Columns("Offset No")
        End Get
    End Property

    Private ReadOnly Property DGV_Amt_In_Fun As DataGridViewColumn
        Get
            Return DGV.Columns("Net Fun")
        End Get
    End Property

    Private ReadOnly Property DGV_VAT_Disc_Dol As DataGridViewColumn
        Get
            Return DGV.Columns("Disc Fun")
        End Get
    End Property

    Private ReadOnly Property DGV_VAT_Pst_Dol As DataGridViewColumn
        Get
            Return DGV.Columns("VAT Fun")
        End Get
    End Property

    Private ReadOnly Property DGV_Am_Local As DataGridViewColumn
        Get
            Return DGV.Columns("Amount")
        End Get
    End Property

    Private ReadOnly Property DGV_Dp_Per As DataGridViewColumn
        Get
            Return DGV.Columns("Disc %")
        End Get
    End Property

    Private ReadOnly Property DGV_Dp_Sub As DataGridViewColumn
        Get
            Return DGV.Columns("Disc")
        End Get
    End Property

    Private ReadOnly Property DGV_Amt_Ar_Local As DataGridViewColumn
        Get
            Return DGV.Columns("Net")
        End Get
    End Property

    Private ReadOnly Property DGV_AAR_Offset As DataGridViewColumn
        Get
            Return DGV.Columns("Offset")
        End Get
    End Property

    Private ReadOnly Property DGV_AAR_Num_Of As DataGridViewColumn
        Get
            Return DGV.Columns("Offset No")
        End Get
    End Property

    Private ReadOnly Property DGV_Amt_ln_Fun As DataGridViewColumn
        Get
            Return DGV.Columns("Net Fun")
        End Get
    End Property

    Private ReadOnly Property DGV_VAT_Dis_Dol_A As DataGridViewColumn
        Get
            Return DGV.Columns("Disc Fun")
        End Get
    End Property

    Private ReadOnly Property DGV_VAT_Post_Dol_A As DataGridViewColumn
        Get
            Return DGV.Columns("VAT Fun")
        End Get
    End Property

    Private ReadOnly Property DGV_Acc_Desc As DataGridViewColumn
        Get
            Return DGV.Columns("Description")
        End Get
    End Property

    Private ReadOnly Property DGV_Note2 As DataGridViewColumn
        Get
            Return DGV.Columns("Note 2")
        End Get
    End Property

    Private ReadOnly Property DGV_AAR_Acc_Code As DataGridViewColumn
        Get
            Return DGV.Columns("Account Id")
        End Get
    End Property

End Class
