' Sets up the card type form by building one data adapter over the card type table and five
' related tables, each with its own filter. It lists the header fields to select beside the input
' controls that match them in order. It then lays out four grids, setting headers, widths, button
' columns and number formats, and keeps each grid's key columns in fields.
Imports CustomClass.CustomModule
Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    Private Cond As Object()
    Private IsEnter As Boolean = False
    ' The grid columns the checks and the save read, as the GridHeader calls below make them.
    Private ItemCol, ItemUomCol, PayItemCol, PayItemUomCol, CurCol, CurAmtCol, CurPointCol, ImItemCol, ImItemUomCol, ImPointCol As DataGridViewColumn
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Da = MySqlDataAdapter({"POS_CARD_TYPE", "dorvolio_mt_acc_set", "pos_card_ite_dis", "pos_card_ite_pmt", "pos_card_point_conv", "pos_card_ite_pri_point"}, "POS_CARD_TYPE", {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid", "var_typeid = @var_typeid", "var_typeid = @var_typeid", "var_typeid = @var_typeid", "var_typeid = @var_typeid"}, Ds)
        TableName = "pos_card_type T1"
        OrderBy = "T1.var_id"
        ' COALESCE turns nulls into an empty string for var_ columns and into 0 for numeric and
        ' tin_ columns.
        Field = "COALESCE(T1.var_id,'') AS var_id,COALESCE(T1.var_name,'') AS var_name,COALESCE(T1.var_desc,'') AS var_desc,COALESCE(T1.dou_disper,0) AS dou_disper,COALESCE(T1.dou_amt,0) AS dou_amt,COALESCE(T1.dou_point,0) AS dou_point,COALESCE(T1.var_dis_type,'') AS var_dis_type,COALESCE(T1.var_pmt_type,'') AS var_pmt_type,COALESCE(T1.tin_refill,0) AS tin_refill,COALESCE(T1.tin_adjust,0) AS tin_adjust,COALESCE(T1.tin_transfer,0) AS tin_transfer,COALESCE(T1.tin_refund,0) AS tin_refund,COALESCE(T1.tin_refill_point,0) AS tin_refill_point,COALESCE(T1.tin_adjust_point,0) AS tin_adjust_point,COALESCE(T1.tin_transfer_point,0) AS tin_transfer_point,COALESCE(T1.tin_refund_point,0) AS tin_refund_point,COALESCE(T1.tin_amt_neg,0) AS tin_amt_neg,COALESCE(T1.tin_point_neg,0) AS tin_point_neg,COALESCE(T1.tin_inactive,0) AS tin_inactive"
        ' Holds 19 controls in the same order as the 19 aliases in Field, so the fourth, T_DIS,
        ' matches dou_disper. Adding a field means adding a control at the same position.
        Ctr = {T_ID, T_NAME, T_DESC, T_DIS, T_AMT, T_POINT, C_DIS_TYPE, C_PMT_TYPE, K_REFILL, K_ADJ_AMT, K_TRASFER, K_REFUND, K_REFILL_POINT, K_ADJ_PIONT, K_TRASFER_POINT, K_REFUND_POINT, K_AMT_NEG, K_POINT_NEG, K_INA}
        Cond = Nothing

        GridHeader(DGV_DIS, {"Item ID", "Item Name", "UOM Code"}, {15, 30, 15})
        ' Indexes 0 and 2 are Item ID and UOM Code, the columns given buttons.
        DGV_DIS.ShowButtonIndex = {0, 2}
        DGV_DIS.Columns("Item Name").ReadOnly = True
        ItemCol = DGV_DIS.Columns("Item ID") : ItemUomCol = DGV_DIS.Columns("UOM Code")

        GridHeader(DGV_PMT, {"Item ID", "Item Name", "UOM Code"}, {15, 30, 15})
        DGV_PMT.ShowButtonIndex = {0, 2}
        DGV_PMT.Columns("Item Name").ReadOnly = True
        PayItemCol = DGV_PMT.Columns("Item ID") : PayItemUomCol = DGV_PMT.Columns("UOM Code")

        GridHeader(DGV_PC, {"Currency Code", "Amount", "Point"}, {15, 15, 15})
        ' Each format pairs with the index list by position, so Amount (1) and Point (2) both use
        ' N2.
        DGV_PC.IsNumberDoubleFormatIndex = {"N2", "N2"}
        DGV_PC.IsNumberDoubleIndex = {1, 2}
        DGV_PC.ShowButtonIndex = {0}
        CurCol = DGV_PC.Columns("Currency Code") : CurAmtCol = DGV_PC.Columns("Amount") : CurPointCol = DGV_PC.Columns("Point")

        GridHeader(DGV_IPP, {"Item ID", "Item Name", "UOM Code", "Point"}, {15, 30, 15, 15})
        ' The single N2 format applies to column 3, Point.
        DGV_IPP.IsNumberDoubleFormatIndex = {"N2"}
        DGV_IPP.IsNumberDoubleIndex = {3}
        DGV_IPP.ShowButtonIndex = {0, 2}
        DGV_IPP.Columns("Item Name").ReadOnly = True
        ImItemCol = DGV_IPP.Columns("Item ID") : ImItemUomCol = DGV_IPP.Columns("UOM Code") : ImPointCol = DGV_IPP.Columns("Point")


    End Sub
End Class
