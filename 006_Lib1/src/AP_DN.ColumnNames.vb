Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Names of the grid columns Permission_Save checks, and of the columns of the stock check
    ''' table (Ds.Tables(1), dorvolio_sys_tem_ap_dn) it fills: note, item, location, quantity, free
    ''' quantity and lot.
    ''' </summary>
    Const COL_ITEM As String = "Item Id", COL_LOCATION As String = "Location Id", COL_CLASS As String = "Class Id", COL_UOM As String = "Uom Id"
    Const COL_QTY As String = "Qty", COL_LOTID As String = "Lot", COL_ACCOUNT As String = "Account Id", COL_BUYER As String = "Account Id"
    Const COL_AMOUNT As String = "Amount"
    Const COL_JOB As String = "Job No.", COL_TASK As String = "Job Task No.", COL_PLANLINE As String = "Job Planning Line No."
    Const COL_WRT_1 As String = "var_id", COL_WRT_2 As String = "var_itemid", COL_WRT_3 As String = "var_locid"
    Const COL_WRT_4 As String = "dou_qty", COL_WRT_5 As String = "dou_foc", COL_WRT_6 As String = "int_lotid"

End Class
