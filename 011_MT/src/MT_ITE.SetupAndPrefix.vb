' Sets up the item master form: the constructor locks the editing controls, fills lookup lists,
' reads decimal precision settings, binds a data adapter over the related item tables, builds the
' grids and defines the query and control list used to show a record. The decimal places are read
' before the grids and the SQL field list are built, because both use them for number formats and
' CAST precision. Prefix fills the prefix combo once, and Prefix_Refresh reloads it on each mouse
' down while keeping the typed text. MyEnable switches the editing controls, menu actions and grid
' row adding together.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports CustomClass.CustomDataGridView
Imports CustomClass.CustomPanel
Imports CustomClass.CustomButton
Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    'Declare neccessary variables 
    ''' <summary>
    ''' These are the fallback decimal places (quantity, percent and price 5, amount 2), kept when
    ''' no settings row is returned.
    ''' </summary>
    Dim P_DEC_QTY As Double = 5
    Dim P_DEC_PER As Double = 5
    Dim P_DEC_PRICE As Double = 5
    Dim P_DEC_AMT As Double = 2
    Dim IsEnter As Boolean = False
    ''' <summary>
    ''' Hidden textbox created in code rather than placed on the form; it sits at position 22 of
    ''' Ctr, matching the var_img column of Field.
    ''' </summary>
    Private WithEvents T_PIC As New System.Windows.Forms.TextBox

    Public Sub New()
        InitializeComponent()
        Try

            ' The form opens in browse mode, with editing locked until MyEnable(True) is called.
            MyEnable(False)
            ' C_RANGE and C_RANGE1 are both filled from DATE_RANGE; the SelectedIndex = 0 lines
            ' below depend on these combos already holding items.
            LoadSysType("MT_VEN", {C_STATUS, C_RANGE, C_TYPE, C_RANGE1}, {"POST_ST", "DATE_RANGE", "IC_TYPE", "DATE_RANGE"})
            Prefix()
            C_STATUS.SelectedIndex = 0
            C_RANGE.SelectedIndex = 0
            C_RANGE1.SelectedIndex = 0
            'get decimal
            Dim _dtDec As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            ' True whenever at least one row comes back, and only the first row is read; for
            ' example, int_qty = 3 gives grid format "N3" and DECIMAL(16, 3) in the order point
            ' and order quantity casts.
            If _dtDec.Tables(0).Rows.Count - 1 >= 0 Then
                P_DEC_QTY = _dtDec.Tables(0).Rows(0).Item("int_qty")
                P_DEC_PRICE = _dtDec.Tables(0).Rows(0).Item("int_price")
                P_DEC_PER = _dtDec.Tables(0).Rows(0).Item("int_per")
                P_DEC_AMT = _dtDec.Tables(0).Rows(0).Item("int_amt")
            End If

            'Define MySqlDataApdapter and DataSet:
            Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_acc_set", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_ass", "dorvolio_mt_ite_pri", "dorvolio_mt_ite_pri_his", "dorvolio_mt_ite_gro_addon"}, "MT_ITE", {}, Ds)
            ' Each additional cost appears in both lists as "id  name", with two spaces between,
            ' in int_line order.
            Dim AddCosts As DataTable = GetTable("dorvolio_sys_add_cost T1", "T1.var_id, COALESCE(T1.var_name, '')", "T1.int_line", , , )
            AddCosts.Rows.Cast(Of DataRow).ToList.ForEach(Sub(X)
                                                        C_LIST1.Items.Add(X(0) & "  " & X(1))
                                                        C_LIST2.Items.Add(X(0) & "  " & X(1))
                                                    End Sub)
            GridHeader(DGV1, {"UOM Code", "Conversion", "Purchases", "Sales", "Level"}, {10, 10, 8, 8, 6}, {"Purchases", "Sales"}, {ColumnType.CheckBox, ColumnType.CheckBox})
            Dim dcs As DataGridViewCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleCenter}
            ' Centres the headers of the Purchases and Sales checkbox columns at indexes 2 and 3.
            DGV1.Columns(2).HeaderCell.Style = dcs
            DGV1.Columns(3).HeaderCell.Style = dcs
            ' The Conversion column (index 1) uses the quantity decimals, and Level (index 4) is
            ' shown as a whole number.
            DGV1.IsNumberDoubleFormatIndex = {"N" & P_DEC_QTY}
            DGV1.IsNumberDoubleIndex = {1}
            DGV1.IsNumberIntegerFormatIndex = {"N0"}
            DGV1.IsNumberIntegerIndex = {4}
            ' The UOM Code column gets a lookup button.
            DGV1.ShowButtonIndex = {0}
            GridHeader(DGV2, {"Item ID", "Item Name", "Assembly UOM Code", "UOM Code", "Quantity"}, {10, 20, 13, 10, 10})
            DGV2.IsNumberDoubleFormatIndex = {"N" & P_DEC_QTY}
            DGV2.IsNumberDoubleIndex = {4}
            DGV2.ShowButtonIndex = {0, 2, 3}
            ' Only the Item Name column is made read-only, while the item, assembly UOM and UOM
            ' columns get buttons.
            DGV2.Columns("Item Name").ReadOnly = True
            GridHeader(DGV3, {"Price Code", "UOM Code", "Currency Code", "Price"}, {10, 10, 10, 10})
            ' The Price column (index 3) uses the price decimals instead of the quantity decimals.
            DGV3.IsNumberDoubleFormatIndex = {"N" & P_DEC_PRICE}
            DGV3.IsNumberDoubleIndex = {3}
            DGV3.ShowButtonIndex = {0, 1, 2}
            '----group.
            GridHeader(DGV8, {"Code", "Name", "Parent Id"}, {5, 20, 10})
            ' Only the Parent Id column gets a button, and it starts empty because the loop below
            ' fills just the code and name.
            DGV8.ShowButtonIndex = {2}
            ' Only active hierarchy rows (tin_inactive = 0) are loaded, in int_line order.
            Dim dt_group As DataTable = GetTable("dorvolio_sys_pro_hie T1", "T1.int_id, T1.var_name", "T1.int_line", {"T1.tin_inactive", "=", 0}, , )
            dt_group.Rows.Cast(Of DataRow).ToList.ForEach(Sub(X)
                                                              DGV8.Rows.Add(X(0), X(1))
                                                          End Sub)

            'Set Table where and order----
            TableName = "dorvolio_mt_ite T1" : OrderBy = "T1.var_id"
            'Set Field--
            Field = "T1.var_id, COALESCE(T1.var_name, ''), COALESCE(T1.var_name_other, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_groupid, ''), " _
                  & "COALESCE(T1.var_uomid, ''), COALESCE(T1.var_venid, ''), COALESCE(T1.var_itemcode, ''), COALESCE(T1.var_barcode, ''), " _
                  & "COALESCE(T1.var_desc, ''), COALESCE(T1.var_desc_pur, ''), COALESCE(T1.var_desc_sal, ''), " _
                  & "CAST(COALESCE(T1.dou_order_pt, 0) AS DECIMAL(16, " & P_DEC_QTY & ")), " _
                  & "CAST(COALESCE(T1.dou_order_qty, 0) AS DECIMAL(16, " & P_DEC_QTY & ")), " _
                  & "COALESCE(T1.tin_inactive, 0), COALESCE(T1.tin_no_disc, 0), COALESCE(T1.tin_no_sal, 0), COALESCE(T1.tin_vat, 0), COALESCE(T1.tin_wht, 0), " _
                  & "COALESCE(T1.tin_sct, 0), COALESCE(T1.tin_lot, 0), COALESCE(T1.var_img, ''), COALESCE(T1.var_prefix, ''), COALESCE(T1.var_ite_otlid, ''), " _
                  & "COALESCE(T1.tin_svc, 0), COALESCE(T1.tin_sch_item, 0), COALESCE(T1.var_leasing_1, ''), COALESCE(T1.var_leasing_2, ''), COALESCE(T1.var_leasing_3, ''), COALESCE(T1.var_leasing_4, '')"
            ' Set textboxs
            Ctr = {T_ID, T_NAME_EN, T_NAME_KH, C_TYPE, T_ITE_GRO, T_UOM, T_VEN, T_ITEM_CODE, T_BARCODE, _
                   T_DESC, T_DESC_PUR, T_DESC_SAL, T_ORDER_PT, T_ORDER_QTY, K_INC, K_DISC, K_NOT_SALE, _
                   K_VAT, K_WHT, K_SCT, K_LOT, T_PIC, C_PREFIX, T_ITE_OTL, K_SVC, K_SCH, T_PROJECT, T_HOUSE_TYPE, T_HOUSE_NO, T_STREET_NO}

            ' Field and Ctr both hold 30 entries in the same order, for example T_ID for var_id
            ' and T_STREET_NO for var_leasing_4, so an entry added to one needs a matching entry
            ' at the same place in the other.
            Cond = Nothing

            LoadOptionField(TP9)
            ' The lot checkbox is shown only when lot numbers are turned on for the whole system.
            K_LOT.Visible = System_EnableLotNumber
            GridHeader(DGV_ADDON, {"Add On Group Id", "Add On Group Name"}, {20, 20})
            DGV_ADDON.ShowButtonIndex = {0}
            DGV_ADDON.Columns("Add On Group Name").ReadOnly = True
        Catch ex As Exception
            ' If any step fails, the steps after it are skipped, so the form can open partly set
            ' up after showing this message.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.None, ex.Message)
        End Try
    End Sub

    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C_PREFIX.MouseDown
        ' Handles only C_PREFIX, so the cast gives that combo.
        Prefix_Refresh(TryCast(sender, System.Windows.Forms.ComboBox))
    End Sub
    Public Sub Prefix()
        Dim dtPre As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' Keeps only rows whose first column is "00021" or "00023"; CopyToDataTable throws when no
        ' row matches, and the constructor's Catch then reports it.
        C_PREFIX.DataSource = dtPre.Rows.Cast(Of DataRow).Where(Function(X) X(0) = "00021" Or X(0) = "00023").CopyToDataTable
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
        ' The default prefix is chosen by the current user's UID and the "MT-ITE" key.
        C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", "P1", UID, "P2", "MT-ITE")
    End Sub
    '-----------Refresh Prefix.
    Public Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim dtPre As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' The text is saved before rebinding, because a new DataSource resets the selection;
        ' restoring and selecting it lets further typing replace it.
        Dim strText As String = Cmb.Text.Trim
        Cmb.DataSource = dtPre.Rows.Cast(Of DataRow).Where(Function(X) X(0) = "00021" Or X(0) = "00023").CopyToDataTable
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = strText
        Cmb.SelectAll()
    End Sub
    Public Sub MyEnable(ByVal B As Boolean)
        EnableCtrl(B, C_PREFIX, C_TYPE, T_NAME_EN, T_NAME_KH, T_ORDER_PT, T_ORDER_QTY, T_DESC_PUR, T_DESC_SAL, _
                   T_DESC, T_ITE_GRO, T_UOM, T_ITEM_CODE, T_BARCODE, T_VEN, T_IC, T_REV, T_REV_RET, T_COGS, T_AC1, _
                   T_AC2, T_AC3, T_AC4, T_AC5, T_IA, T_IU, T_LOC, K_INC, K_DISC, K_NOT_SALE, B_ITE_GRO, B_UOM, B_VEN, B_IC, _
                   B_REV, B_COGS, B_AC1, B_AC2, B_AC3, B_AC4, B_AC5, B_IA, B_IU, B_SEARCH, _
                   B_SEARCH1, B_LOC, C_LIST1, C_LIST2, C_STATUS, C_RANGE, C_RANGE1, DGV4, K_VAT, K_WHT, K_SCT, K_LOT, P_PIC, B_REV_RET, K_SCH, _
                   T_UR, T_DD, B_UR, B_DD, T_AD, B_AD, T_DE, B_DE)
        ' Menu actions follow the same flag as the fields, so saving, deleting and copying work
        ' only in edit mode.
        EnableCtrl(B, M_SAVE, M_DELETE, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_KEY)
        EnableCtrl(B, T_ITE_OTL, B_ITE_OTL, K_SVC)
        ' The grids accept new rows only while editing is on.
        DGV1.AllowUserToAddRows = B
        DGV2.AllowUserToAddRows = B
        DGV3.AllowUserToAddRows = B
        DGV_ADDON.AllowUserToAddRows = B
    End Sub
End Class
