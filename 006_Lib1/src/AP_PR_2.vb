' Both methods below fill this receipt form from an earlier sales document, one from a quotation
' and one from a sales order. They follow the same four steps: clear the item grid, copy header
' fields from the source record, load item lines through DORVOLIO_PRO_LOAD_ORDER, then recalculate
' tax and totals. The two methods differ only in the header table they read and the mode string
' they pass to the procedure, so a change to one usually has to be made in the other as well. Both
' share the form's header controls, the TXT_HIDE rate boxes and the DGV grid.
Imports CustomClass.CustomModule

Partial Public Class AP_PR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the receipt from the quotation whose id is P1. The header is copied from the quotation
    ''' table, the item lines come from DORVOLIO_PRO_LOAD_ORDER, and tax and totals are then
    ''' recalculated.
    ''' </summary>
    Sub MyGenerateFromQuotation(ByVal P1 As String)
        Try
            ' The grid is cleared first so that calling this again, or switching source documents,
            ' replaces the item lines instead of adding to them.
            DGV.Rows.Clear()
            ' The COALESCE wrappers turn null text into '' and null amounts into 0, so the
            ' assignments below do not receive DBNull. The filter matches a single quotation id,
            ' and only its first row is used.
            Dim dt As DataTable = GetTable("dorvolio_ar_quo T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id", "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR", Nothing, {"T1.var_id", "=", P1}, Nothing, Nothing)
            ' If no header row matches P1, the current header is left unchanged, but item loading
            ' still runs using whatever currency T_CUR already holds.
            If dt.Rows.Count > 0 Then
                T_CLA.Text = dt(0)("P_CLA")
                T_CLA_NAME.Text = dt(0)("P_CLA_NAME")
                D_DATE.Value = dt(0)("P_DATE")
                T_REF.Text = dt(0)("P_REF")
                T_REM.Text = dt(0)("P_DESC")
                ' The currency must be set before MyCurrency(2), the procedure call (P4) and
                ' PublicDiscount, because all three read T_CUR.Text.
                T_CUR.Text = dt(0)("P_CUR")
                Call MyCurrency(2)
                ' TXT_HIDE(0), (1) and (2) hold the discount, VAT and WHT percentages. The labels
                ' below repeat them, so a tax rate of 7 shows as "VAT (7%)".
                TXT_HIDE(0).Text = dt(0)("P_DISC_PER")
                TXT_HIDE(1).Text = dt(0)("P_TAX_PER")
                TXT_HIDE(2).Text = dt(0)("P_TAX_PER_1")
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "WHT (" & TXT_HIDE(2).Text.Trim & "%)"
            End If
            ' The quotation id is wrapped in single quotes before it is sent as P2, so Q001 is
            ' passed as 'Q001'. P3 carries this receipt's own id. Only the second result table,
            ' Tables(1), is read for item lines.
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-QUO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
            DS.Tables(1).Rows.Cast(Of DataRow)().ToList.ForEach(Sub(r As DataRow)
                                                                    ' Each line is added as a new grid row and then
                                                                    ' filled through the last row index, which is the
                                                                    ' row just added.
                                                                    DGV.Rows.Add()
                                                                    Dim rw = DGV.Rows(DGV.Rows.Count - 1)
                                                                    rw.Cells("C_TYPE").Value = r("VAR_TYPE")
                                                                    rw.Cells("G_TYPE").Value = r("VAR_PREFIX")
                                                                    rw.Cells("C_ITMID").Value = r("VAR_MATID")
                                                                    rw.Cells("C_ITMCD").Value = r("VAR_MATCODE")
                                                                    rw.Cells("C_ITMNM").Value = r("VAR_MATNAME")
                                                                    rw.Cells("C_QTY").Value = r("DOU_MATQTY")
                                                                    rw.Cells("G_UNIT").Value = r("VAR_MATUOM")
                                                                    rw.Cells("C_UNITP").Value = r("DOU_MATUNIT")
                                                                    rw.Cells("C_DISP").Value = r("DOU_DISCPER")
                                                                    ' The discount amount is not read from the result.
                                                                    ' It is recomputed from quantity, unit price,
                                                                    ' discount percent and currency.
                                                                    rw.Cells("C_DISC").Value = PublicDiscount(r("DOU_MATQTY"), r("DOU_MATUNIT"), r("DOU_DISCPER"), T_CUR.Text.Trim)
                                                                    rw.Cells("C_SUBTTL").Value = r("DOU_MATTOTAL")
                                                                    ' Both subtotal columns start at the same line total
                                                                    ' before Calculate_Tax runs.
                                                                    rw.Cells("C_SUBTTL_AF_VAT").Value = r("DOU_MATTOTAL")
                                                                    rw.Cells("C_REMARK").Value = r("VAR_REMARK")
                                                                    ' The PO, SO and quotation quantity, id and item-id
                                                                    ' columns keep each line linked to the source
                                                                    ' document lines it came from.
                                                                    rw.Cells("C_PO_QTY").Value = r("PO_QTY")
                                                                    rw.Cells("C_PO_ID").Value = r("VAR_PO_ID")
                                                                    rw.Cells("C_PO_ITMID").Value = r("VAR_PO_ITMID")
                                                                    rw.Cells("C_SO_QTY").Value = r("SO_QTY")
                                                                    rw.Cells("C_SO_ID").Value = r("VAR_SO_ID")
                                                                    rw.Cells("C_SO_ITMID").Value = r("VAR_SO_ITMID")
                                                                    rw.Cells("C_QUO_QTY").Value = r("QUO_QTY")
                                                                    rw.Cells("C_QUO_ID").Value = r("VAR_QUO_ID")
                                                                    rw.Cells("C_QUO_ITMID").Value = r("VAR_QUO_ITMID")
                                                                End Sub)
            ' Tax is calculated only after every line is in the grid, and it runs before the
            ' master totals.
            Call Calculate_Tax()
            Call Calculate_Master()
        Catch ex As Exception
            ' Any failure, whether in the header query, the procedure or a row assignment, ends
            ' with the generic failure message. Grid rows added before the failure stay in place.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_FAILED)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the receipt from the sales order whose id is P1. It mirrors MyGenerateFromQuotation
    ''' but reads dorvolio_ar_so and passes "AR-IN-SO" to the procedure.
    ''' </summary>
    Sub MyGenerateFromSalesOrder(ByVal P1 As String)
        Try
            ' The grid is cleared first so that the sales order's lines replace any lines already
            ' loaded.
            DGV.Rows.Clear()
            ' The header comes from the sales order table with the same joins and COALESCE
            ' defaults as the quotation query, filtered to the one order id.
            Dim dt As DataTable = GetTable("dorvolio_ar_so T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id", "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR", Nothing, {"T1.var_id", "=", P1}, Nothing, Nothing)
            ' With no matching order, the header fields keep their current values and the item
            ' load still runs.
            If dt.Rows.Count > 0 Then
                T_CLA.Text = dt(0)("P_CLA")
                T_CLA_NAME.Text = dt(0)("P_CLA_NAME")
                D_DATE.Value = dt(0)("P_DATE")
                T_REF.Text = dt(0)("P_REF")
                T_REM.Text = dt(0)("P_DESC")
                ' T_CUR is set before MyCurrency(2), the procedure call and the per-line discount,
                ' because all three depend on it.
                T_CUR.Text = dt(0)("P_CUR")
                Call MyCurrency(2)
                ' The discount, VAT and WHT rates are stored as text in TXT_HIDE(0) to (2). For
                ' example, a discount of 5 shows as "Disc. (5%)".
                TXT_HIDE(0).Text = dt(0)("P_DISC_PER")
                TXT_HIDE(1).Text = dt(0)("P_TAX_PER")
                TXT_HIDE(2).Text = dt(0)("P_TAX_PER_1")
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "WHT (" & TXT_HIDE(2).Text.Trim & "%)"
            End If
            ' The "AR-IN-SO" mode selects sales-order lines. The order id is passed quoted in P2,
            ' and lines are read from Tables(1).
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-SO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
            DS.Tables(1).Rows.Cast(Of DataRow)().ToList.ForEach(Sub(r As DataRow)
                                                                    DGV.Rows.Add()
                                                                    Dim rw = DGV.Rows(DGV.Rows.Count - 1)
                                                                    rw.Cells("C_TYPE").Value = r("VAR_TYPE")
                                                                    rw.Cells("G_TYPE").Value = r("VAR_PREFIX")
                                                                    rw.Cells("C_ITMID").Value = r("VAR_MATID")
                                                                    rw.Cells("C_ITMCD").Value = r("VAR_MATCODE")
                                                                    rw.Cells("C_ITMNM").Value = r("VAR_MATNAME")
                                                                    rw.Cells("C_QTY").Value = r("DOU_MATQTY")
                                                                    rw.Cells("G_UNIT").Value = r("VAR_MATUOM")
                                                                    rw.Cells("C_UNITP").Value = r("DOU_MATUNIT")
                                                                    rw.Cells("C_DISP").Value = r("DOU_DISCPER")
                                                                    ' The discount amount is recomputed from quantity,
                                                                    ' unit price, percent and currency rather than taken
                                                                    ' from the result row.
                                                                    rw.Cells("C_DISC").Value = PublicDiscount(r("DOU_MATQTY"), r("DOU_MATUNIT"), r("DOU_DISCPER"), T_CUR.Text.Trim)
                                                                    rw.Cells("C_SUBTTL").Value = r("DOU_MATTOTAL")
                                                                    rw.Cells("C_SUBTTL_AF_VAT").Value = r("DOU_MATTOTAL")
                                                                    rw.Cells("C_REMARK").Value = r("VAR_REMARK")
                                                                    ' The PO, SO and quotation reference columns are
                                                                    ' copied through unchanged for every line.
                                                                    rw.Cells("C_PO_QTY").Value = r("PO_QTY")
                                                                    rw.Cells("C_PO_ID").Value = r("VAR_PO_ID")
                                                                    rw.Cells("C_PO_ITMID").Value = r("VAR_PO_ITMID")
                                                                    rw.Cells("C_SO_QTY").Value = r("SO_QTY")
                                                                    rw.Cells("C_SO_ID").Value = r("VAR_SO_ID")
                                                                    rw.Cells("C_SO_ITMID").Value = r("VAR_SO_ITMID")
                                                                    rw.Cells("C_QUO_QTY").Value = r("QUO_QTY")
                                                                    rw.Cells("C_QUO_ID").Value = r("VAR_QUO_ID")
                                                                    rw.Cells("C_QUO_ITMID").Value = r("VAR_QUO_ITMID")
                                                                End Sub)
            ' Tax and master totals are recalculated in this order once all the order lines are in
            ' the grid.
            Call Calculate_Tax()
            Call Calculate_Master()
        Catch ex As Exception
            ' Any exception ends with the generic failure message, and rows added before the
            ' failure remain in the grid.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_FAILED)
        End Try
    End Sub

End Class
