' Keeps a sale form's bill totals in step with its line items and stores them in MySQL.
' UpdateDT_BILL_OTL adds up the detail rows of the selected dine-in bill into its header row,
' creating that row if it is missing. It then replaces the stored pos_bill record by deleting it
' and inserting it through DS_BILL and DA_BILL(0). SetTotalToTextbox copies the selected dine-in
' or take-away header row into the total boxes. CLICK_ADD_ON either raises the quantity of a
' matching add-on line or builds a new detail row, places it under the selected main item, and
' writes it to pos_bill_det in the same delete-then-insert way before calling CalculateTotal.
Imports MySql.Data.MySqlClient
Imports CustomClass
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses only OTL.OTL_SELECTED, the dine-in source, where DS table 1 holds detail lines and
    ''' table 0 holds bill headers.
    ''' </summary>
    Private Sub UpdateDT_BILL_OTL()
        Dim POS_SUB, POS_DISDOL, POS_TAX1, POS_TAX2, POS_SVC, POS_NET As Double
        POS_SUB = 0
        POS_DISDOL = 0
        POS_TAX2 = 0
        POS_TAX1 = 0
        POS_SVC = 0
        POS_NET = 0

        ' Adds up every detail row of the selected bill; if the bill has no lines, all six totals
        ' stay 0.
        OTL.OTL_SELECTED.DS.Tables(1).Rows _
            .Cast(Of DataRow).Where(Function(row1) row1.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED) _
            .ToList.ForEach(Sub(ROW)
                                POS_SUB += CDbl(ROW("dou_sub"))
                                POS_DISDOL += CDbl(ROW("dou_disdol"))
                                POS_TAX1 += CDbl(ROW("dou_taxdol1"))
                                ' dou_taxdol1 goes into POS_TAX1 and dou_taxdol goes into
                                ' POS_TAX2, matching the T_ST and T_VAT boxes in
                                ' SetTotalToTextbox.
                                POS_TAX2 += CDbl(ROW("dou_taxdol"))
                                POS_SVC += CDbl(ROW("dou_svcdol"))
                                POS_NET += CDbl(ROW("dou_net"))
                            End Sub)

        'UPDATE DT_BILL
        Dim ROW_BILL As DataRow
        ROW_BILL = OTL.OTL_SELECTED.DS.Tables(0).Rows _
            .Cast(Of DataRow).Where(Function(row) row.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED) _
                .FirstOrDefault

        ' A missing header is built from defaults; each TEMP_ value that is an empty string falls
        ' back to its POS_DEF_ value.
        If IsNothing(ROW_BILL) Then
            ROW_BILL = OTL.OTL_SELECTED.DS.Tables(0).NewRow
            ROW_BILL("var_type") = "Dine In"
            ROW_BILL("var_otlid") = OTL.OTL_SELECTED.Name
            ROW_BILL("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
            ROW_BILL("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            ROW_BILL("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            ROW_BILL("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            ROW_BILL("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            ROW_BILL("var_cardid") = POS_DEF_CARD_ID
            ROW_BILL("dou_sub") = ToDouble(POS_SUB, POS_DEC_AMT)
            ' The discount percent is worked out from the amounts and is 0 when the subtotal is 0,
            ' for example subtotal 100 and discount 10 give 10.
            ROW_BILL("dou_disper") = ToDouble(If(POS_SUB = 0, 0, POS_DISDOL / POS_SUB * 100), POS_DEC_PER)
            ROW_BILL("dou_disdol") = ToDouble(POS_DISDOL, POS_DEC_AMT)
            ROW_BILL("dou_afterdis") = ToDouble(POS_SUB - POS_DISDOL, POS_DEC_AMT)
            ' The VAT percent is measured against the discounted subtotal plus service tax, for
            ' example (100 - 10 + 9) = 99 as the base and 9.9 VAT give 10.
            ROW_BILL("dou_taxper") = ToDouble(If(POS_SUB - POS_DISDOL + POS_TAX1 = 0, 0, POS_TAX2 / (POS_SUB - POS_DISDOL + POS_TAX1) * 100), POS_DEC_PER)
            ROW_BILL("dou_taxdol") = ToDouble(POS_TAX2, POS_DEC_AMT)
            ROW_BILL("dou_taxper1") = ToDouble(If(POS_SUB - POS_DISDOL = 0, 0, POS_TAX1 / (POS_SUB - POS_DISDOL) * 100), POS_DEC_PER)
            ROW_BILL("dou_taxdol1") = ToDouble(POS_TAX1, POS_DEC_AMT)
            ROW_BILL("dou_svcper") = ToDouble(If(POS_SUB - POS_DISDOL = 0, 0, POS_SVC / (POS_SUB - POS_DISDOL) * 100), POS_DEC_PER)
            ROW_BILL("dou_svcdol") = ToDouble(POS_SVC, POS_DEC_AMT)
            ROW_BILL("dou_net") = ToDouble(POS_NET, POS_DEC_AMT)
            ROW_BILL("dou_tip") = ToDouble(0, POS_DEC_AMT)
            ROW_BILL("var_uid") = UID
            ' The customer count is set only when the header is created; the update branch leaves
            ' it as it is.
            ROW_BILL("int_cus_count") = ToDouble(T_COUNT.Text.Trim, 0)

            ' A new header takes its date from the first existing header row if there is one,
            ' otherwise from Now, and DAT_START is set to match.
            If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count > 0 Then
                ROW_BILL("dat_date") = OTL.OTL_SELECTED.DS.Tables(0)(0).Item("dat_date")
            Else : ROW_BILL("dat_date") = Now
            End If
            OTL.OTL_SELECTED.DAT_START = ROW_BILL("dat_date")
            OTL.OTL_SELECTED.DS.Tables(0).Rows.Add(ROW_BILL)
        Else
            ' Updating rewrites the same fields as creation except var_type, int_cus_count and
            ' dat_date.
            ROW_BILL("var_otlid") = OTL.OTL_SELECTED.Name
            ROW_BILL("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
            ROW_BILL("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            ROW_BILL("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            ROW_BILL("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            ROW_BILL("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            ROW_BILL("var_cardid") = POS_DEF_CARD_ID
            ROW_BILL("dou_sub") = ToDouble(POS_SUB, POS_DEC_AMT)
            ROW_BILL("dou_disper") = ToDouble(If(POS_SUB = 0, 0, POS_DISDOL / POS_SUB * 100), POS_DEC_PER)
            ROW_BILL("dou_disdol") = ToDouble(POS_DISDOL, POS_DEC_AMT)
            ROW_BILL("dou_afterdis") = ToDouble(POS_SUB - POS_DISDOL, POS_DEC_AMT)
            ROW_BILL("dou_taxper") = ToDouble(If(POS_SUB - POS_DISDOL + POS_TAX1 = 0, 0, POS_TAX2 / (POS_SUB - POS_DISDOL + POS_TAX1) * 100), POS_DEC_PER)
            ROW_BILL("dou_taxdol") = ToDouble(POS_TAX2, POS_DEC_AMT)
            ROW_BILL("dou_taxper1") = ToDouble(If(POS_SUB - POS_DISDOL = 0, 0, POS_TAX1 / (POS_SUB - POS_DISDOL) * 100), POS_DEC_PER)
            ROW_BILL("dou_taxdol1") = ToDouble(POS_TAX1, POS_DEC_AMT)
            ROW_BILL("dou_svcper") = ToDouble(If(POS_SUB - POS_DISDOL = 0, 0, POS_SVC / (POS_SUB - POS_DISDOL) * 100), POS_DEC_PER)
            ROW_BILL("dou_svcdol") = ToDouble(POS_SVC, POS_DEC_AMT)
            ROW_BILL("dou_net") = ToDouble(POS_NET, POS_DEC_AMT)
            ROW_BILL("dou_tip") = ToDouble(0, POS_DEC_AMT)
            ROW_BILL("var_uid") = UID
        End If

        ' The stored bill record is deleted first, so the insert below does not add a second copy
        ' of the same otlid and bill id.
        DeleteTable("pos_bill", "var_otlid", "=", OTL.OTL_SELECTED.Name, _
                    "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
        DS_BILL.Tables(0).Rows.Clear()
        ' ImportRow keeps the row's state; AcceptChanges and then SetAdded force it to Added, so
        ' Update sends an INSERT and does not send an UPDATE or skip an unchanged row.
        DS_BILL.Tables(0).ImportRow(ROW_BILL)
        DS_BILL.Tables(0).AcceptChanges()
        DS_BILL.Tables(0).Rows(0).SetAdded()
        ' The command builder creates the INSERT command for DA_BILL(0) from that adapter's select
        ' command.
        Dim Scb As New MySqlCommandBuilder(DA_BILL(0))
        DA_BILL(0).Update(DS_BILL.Tables(0))
    End Sub
    ''' <summary>
    ''' Any SALE_STATUS other than "Dine In" reads from TAKE_AWAY; if nothing is selected, or the
    ''' bill has no header row, every box shows 0.
    ''' </summary>
    Private Sub SetTotalToTextbox()
        Dim DTR As DataRow = Nothing
        If SALE_STATUS = "Dine In" Then
            If Not IsNothing(OTL.OTL_SELECTED) Then
                DTR = OTL.OTL_SELECTED.DS.Tables(0).Rows _
                    .Cast(Of DataRow) _
                    .Where(Function(row1) row1.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED) _
                    .FirstOrDefault
            End If
        Else
            If Not IsNothing(TAKE_AWAY.OTL_SELECTED) Then
                DTR = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows _
                    .Cast(Of DataRow) _
                    .Where(Function(row1) row1.Item("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED) _
                    .FirstOrDefault
            End If
        End If

        If Not IsNothing(DTR) Then
            T_SUB.Text = ToDoubleFormat(DTR("dou_sub"), POS_DEC_AMT)
            T_DIS.Text = ToDoubleFormat(DTR("dou_disdol"), POS_DEC_AMT)
            T_ST.Text = ToDoubleFormat(DTR("dou_taxdol1"), POS_DEC_AMT)
            T_VAT.Text = ToDoubleFormat(DTR("dou_taxdol"), POS_DEC_AMT)
            T_SVC.Text = ToDoubleFormat(DTR("dou_svcdol"), POS_DEC_AMT)
            T_NET.Text = ToDoubleFormat(DTR("dou_net"), POS_DEC_AMT)
        Else
            T_SUB.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_DIS.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_ST.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_VAT.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_SVC.Text = ToDoubleFormat(0, POS_DEC_AMT)
            T_NET.Text = ToDoubleFormat(0, POS_DEC_AMT)
        End If
    End Sub
    ''' <summary>
    ''' Does nothing unless a grid row is selected; the first selected row is the main item the
    ''' add-on belongs to.
    ''' </summary>
    Private Sub CLICK_ADD_ON(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If DGV.SelectedRows.Count > 0 Then
            Dim ROW_MAIN As DataGridViewRow = DGV.Rows _
                                .Cast(Of DataGridViewRow).Where(Function(row) row.Selected = True) _
                                .FirstOrDefault

            Dim addon = DirectCast(sender, MyAddOn)
            Dim ITEMID As String = addon.Name
            Dim ITEMNAME As String = addon.ItemName
            Dim UOM As String = addon.UOM
            Dim PRICE As Double = ToDouble(addon.Price, POS_DEC_AMT)

            ' Rates come from the first pos_tax row, so at least one row must exist whenever the
            ' add-on has any tax or service flag set.
            Dim DT_TAX As DataTable = GetTable("pos_tax T1", "T1.dou_vat,T1.dou_stax,T1.dou_svc", Nothing, Nothing, Nothing, Nothing)
            Dim VAT As Double = 0
            Dim ST As Double = 0
            Dim VAT_AMT As Double = 0
            Dim ST_AMT As Double = 0
            Dim SVC_PER As Double = 0
            Dim SVC As Double = 0
            Dim DISPER As Double = 0
            Dim DISDOL As Double = 0

            ' The flags are read late-bound from sender. For example, price 100 with 5% service
            ' tax gives ST_AMT 5, and 10% VAT is then charged on 105, giving 10.5.
            If sender.Is_SCT Then
                ST = ToDouble(DT_TAX(0).Item("dou_stax"), POS_DEC_PER)
                ST_AMT = ToDouble(PRICE * ST / 100, POS_DEC_AMT)
            End If
            If sender.Is_VAT Then
                VAT = ToDouble(DT_TAX(0).Item("dou_vat"), POS_DEC_PER)
                VAT_AMT = ToDouble((PRICE + ST_AMT) * VAT / 100, POS_DEC_AMT)
            End If
            If sender.Is_SVC Then
                SVC_PER = ToDouble(DT_TAX(0).Item("dou_svc"), POS_DEC_PER)
                SVC = ToDouble(PRICE * SVC_PER / 100, POS_DEC_AMT)
            End If
            ' When BOOL_SPL_ITE is set and the main line already has this add-on, the click
            ' presses QTY_PLUS on that grid row instead of adding a new line. Only dine-in is
            ' searched, so take-away always adds a new line.
            If BOOL_SPL_ITE = True Then
                Dim OTLROW As DataRow = Nothing
                If SALE_STATUS = "Dine In" Then
                    OTLROW = OTL.OTL_SELECTED.DS.Tables(1).Rows _
                        .Cast(Of DataRow) _
                        .Where(Function(row) row.Item("int_line_main") = ROW_MAIN.Cells("int_line_main").Value _
                               AndAlso row.Item("var_itemid") = ITEMID) _
                        .FirstOrDefault
                Else
                End If
                If Not IsNothing(OTLROW) Then
                    Dim ROW As DataGridViewRow = DGV.Rows _
                        .Cast(Of DataGridViewRow) _
                        .Where(Function(DGV_ROW) DGV_ROW.Cells("var_line").Value = OTLROW.Item("var_line")) _
                        .FirstOrDefault
                    If Not IsNothing(ROW) Then
                        DGV.CurrentCell = ROW.Cells("int_line_dgv")
                        ' IS_ENTER is cleared before the simulated cell click, and the method
                        ' returns so no duplicate line is created.
                        IS_ENTER = False
                        DGV_CellClick(DGV, New DataGridViewCellEventArgs(DGV.Columns("QTY_PLUS").Index, DGV.Rows.IndexOf(ROW)))
                        Exit Sub
                    End If
                End If
            End If

            ' A new add-on line always has quantity 1 and no discount; its int_line comes from
            ' NEW_LINE of the active source.
            Dim ROW_DTL As DataRow = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.DS.Tables(1).NewRow,
                                        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).NewRow)
            ROW_DTL("var_otlid") = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name,
                                        TAKE_AWAY.OTL_SELECTED.Name)
            ROW_DTL("int_billid") = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.BILL_SELECTED,
                                        TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
            ROW_DTL("int_line") = If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.NEW_LINE,
                                        TAKE_AWAY.OTL_SELECTED.NEW_LINE)
            ROW_DTL("int_line_main") = ROW_MAIN.Cells("int_line_main").Value
            ROW_DTL("var_itemid") = ITEMID
            ROW_DTL("var_itemname") = ITEMNAME
            ROW_DTL("var_uomid") = UOM
            ROW_DTL("dou_price") = PRICE
            ROW_DTL("dou_qty") = 1
            ROW_DTL("dou_sub") = PRICE
            ROW_DTL("dou_disdol") = DISDOL
            ROW_DTL("dou_disper") = DISPER
            ROW_DTL("dou_afterdis") = PRICE
            ROW_DTL("dou_taxper") = VAT
            ROW_DTL("dou_taxper1") = ST
            ROW_DTL("dou_taxdol") = VAT_AMT
            ROW_DTL("dou_taxdol1") = ST_AMT
            ROW_DTL("dou_svcper") = SVC_PER
            ROW_DTL("dou_svcdol") = SVC
            ' Continuing the example, a 10% service charge of 10 makes the net 100 + 10.5 + 5 + 10
            ' = 125.5.
            ROW_DTL("dou_net") = ToDouble(PRICE + VAT_AMT + ST_AMT + SVC, POS_DEC_AMT)
            ROW_DTL("dou_print") = 0
            ' tin_addon = 1 marks this line as an add-on, not a main item.
            ROW_DTL("tin_addon") = 1
            ROW_DTL("tin_no_disc") = sender.No_Disc
            ROW_DTL("tin_vat") = sender.Is_VAT
            ROW_DTL("tin_sct") = sender.Is_SCT
            ROW_DTL("tin_svc") = sender.Is_SVC
            If SALE_STATUS = "Dine In" Then
                OTL.OTL_SELECTED.DS.Tables(1).Rows.Add(ROW_DTL)
            Else : TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Add(ROW_DTL)
            End If

            ' Counts the later unselected rows that share the main line's int_line_main, which are
            ' its earlier add-ons. For example, a main row at index 3 with add-ons at 4 and 5
            ' gives NO_ADD 2, so the new row goes in at index 6.
            Dim NO_ADD As Integer = DGV.Rows _
                        .Cast(Of DataGridViewRow).Where(Function(row) row.Selected = False _
                        AndAlso row.Index > ROW_MAIN.Index AndAlso (row.Cells("int_line_main").Value = ROW_MAIN.Cells("int_line_main").Value)) _
                        .Count
            DGV.Rows.Insert(ROW_MAIN.Index + NO_ADD + 1, ROW_DTL("int_line"), ROW_DTL("int_line_main"), "", ITEMID, "     +" & ITEMNAME, UOM, 1, PRICE, 0, PRICE, 1, 0)
            ' The new row is painted with the selection background color so it stands out.
            DGV.Rows(ROW_MAIN.Index + NO_ADD + 1).DefaultCellStyle.BackColor = DGV.RowsDefaultCellStyle.SelectionBackColor

            DGV.CurrentCell = DGV.Rows(ROW_MAIN.Index + NO_ADD + 1).Cells("int_line_dgv")
            IS_ENTER = False

            ' The detail line is stored the same way as the header: it is deleted by otlid, bill
            ' id and line, then re-inserted through DS_BILL table 1 forced to the Added state.
            DeleteTable("pos_bill_det", "var_otlid", "=", If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.Name, TAKE_AWAY.OTL_SELECTED.Name), "AND", "int_billid", "=", If(SALE_STATUS = "Dine In", OTL.OTL_SELECTED.BILL_SELECTED, TAKE_AWAY.OTL_SELECTED.BILL_SELECTED), "AND", "int_line", "=", ROW_DTL("int_line"))

            DS_BILL.Tables(1).Rows.Clear()
            DS_BILL.Tables(1).ImportRow(ROW_DTL)
            DS_BILL.Tables(1).AcceptChanges()
            DS_BILL.Tables(1).Rows(0).SetAdded()
            Dim Scb As New MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update(DS_BILL.Tables(1))

            ' CalculateTotal runs only after the new line is in both the data table and the
            ' database.
            CalculateTotal()
        End If
    End Sub
End Class
