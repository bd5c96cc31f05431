' Fills this invoice form from an existing quotation or sales order. Each routine clears the line
' grid and reads one header row by id through a joined query. It copies that row into the form's
' controls, then loads the lines through a stored procedure and hands each row to a per-line
' handler. Tax and totals are recalculated at the end. The header must be copied before the
' procedure call, because the currency text it sets is passed to the procedure as P4. Any
' exception stops the load part-way and only shows a loading-error message, so whatever was
' already filled stays on the form.
Imports CustomClass.CustomModule
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' P1 is the quotation id. It is used both as the header filter value and, wrapped in single
    ''' quotes, as the procedure's P2 argument.
    ''' </summary>
    Sub MyGenerateFromQuotation(P1 As String)
        Try
            ' The grid is emptied first so rows from an earlier load are not mixed with the
            ' quotation's lines. This happens even if the header lookup later finds nothing.
            DGV.Rows.Clear()

            ' All joins are LEFT joins, so the header row is still returned when a customer,
            ' employee, class or ship-to record is missing; the missing names then come back as
            ' empty strings. The ship-to join matches on both the customer id and the ship id,
            ' limited to rows of type 'MT-CUS'.
            Dim TSQL$ = "dorvolio_ar_quo T1 " & _
                                                "LEFT JOIN dorvolio_mt_cus T2 " & _
                                                "ON T1.var_cusid = T2.var_id " & _
                                                "LEFT JOIN dorvolio_mt_emp T3 " & _
                                                "ON T1.var_empid = T3.var_id " & _
                                                "LEFT JOIN dorvolio_mt_cla T4 " & _
                                                "ON T1.var_claid = T4.var_id " & _
                                                "LEFT JOIN dorvolio_mt_ship_addr T5 " & _
                                                "ON (T1.var_cusid = T5.var_num AND T1.var_shipid = T5.var_id AND T5.var_type = 'MT-CUS')"

            ' Every column except the two dates is wrapped in COALESCE, so the Text assignments
            ' below receive '' or 0 instead of DBNull. A null date would fail to convert when
            ' assigned to a date picker, and the load would end in the catch.
            Dim SearchT$ = "T1.dat_date AS P_DATE, " & _
                                                         "T1.dat_due AS P_DUE, " & _
                                                         "COALESCE(T1.var_ref, '') AS P_REF, " & _
                                                         "COALESCE(T1.var_desc, '') AS P_DESC, " & _
                                                         "COALESCE(T1.var_cur, '') AS P_CUR, " & _
                                                         "COALESCE(T1.var_pricecode, '') AS P_PRICECODE, " & _
                                                         "COALESCE(T1.var_term, '') AS P_TERM, " & _
                                                         "COALESCE(T1.dou_disper, 0) AS P_DISC_PER, " & _
                                                         "COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, " & _
                                                         "COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, " & _
                                                         "COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, " & _
                                                         "COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, " & _
                                                         "COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, " & _
                                                         "COALESCE(T1.var_cusid, '') AS P_CUS, " & _
                                                         "COALESCE(T2.var_name, '') AS P_CUS_NAME, " & _
                                                         "COALESCE(T1.var_empid, '') AS P_EMP, " & _
                                                         "COALESCE(T3.var_name, '') AS P_EMP_NAME, " & _
                                                         "COALESCE(T1.var_claid, '') AS P_CLA, " & _
                                                         "COALESCE(T4.var_name, '') AS P_CLA_NAME, " & _
                                                         "COALESCE(T1.var_shipid, '') AS P_SHIP, " & _
                                                         "COALESCE(T5.var_name, '') AS P_SHIP_NAME, " & _
                                                         "COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR, " & _
                                                         "COALESCE(T1.var_id, '') AS P_SO"

            ' The filter is given as a column, operator and value triple. Only the first returned
            ' row is read below.
            Dim DT As DataTable = CustomClass.CustomModule.GetTable(TSQL, SearchT, Nothing, {"T1.var_id", "=", P1}, Nothing, Nothing)

            ' When no header row matches, the controls keep their previous values, but the line
            ' load below still runs with the current currency text.
            If DT.Rows.Count > 0 Then
                T_CUS.Text = DT(0)("P_CUS")
                T_CUS_NAME.Text = DT(0)("P_CUS_NAME")
                T_EMP.Text = DT(0)("P_EMP")
                T_EMP_NAME.Text = DT(0)("P_EMP_NAME")
                T_CLA.Text = DT(0)("P_CLA")
                T_CLA_NAME.Text = DT(0)("P_CLA_NAME")
                D_DATE.Value = DT(0)("P_DATE")
                D_DUE.Value = DT(0)("P_DUE")
                T_REF.Text = DT(0)("P_REF")
                T_REM.Text = DT(0)("P_DESC")
                T_CUR.Text = DT(0)("P_CUR")
                T_PRI_COD.Text = DT(0)("P_PRICECODE")
                T_TERM.Text = DT(0)("P_TERM")
                ' The hidden text boxes store values that are not shown directly: index 3 holds
                ' the ship-to id and indexes 0 to 2 hold the three percentages.
                TXT_HIDE(3).Text = DT(0)("P_SHIP")
                ' T_SA receives the ship-to name and T_SA_NAME the stored address text. The same
                ' pairing is used in the sales-order routine.
                T_SA.Text = DT(0)("P_SHIP_NAME")
                T_SA_NAME.Text = DT(0)("P_SHIP_ADDR")
                T_SO.Text = DT(0)("P_SO")
                ' This runs once the currency text is in place and before the percentages are
                ' written into the hidden boxes.
                MyCurrency(2)
                TXT_HIDE(0).Text = DT(0)("P_DISC_PER")
                TXT_HIDE(1).Text = DT(0)("P_TAX_PER")
                TXT_HIDE(2).Text = DT(0)("P_TAX_PER_1")
                ' The captions are built from the stored percentages. For example, a discount of
                ' 7.5 gives "Disc. (7.5%)". The text form of the number follows the current
                ' culture.
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "ST (" & TXT_HIDE(2).Text.Trim & "%)"
            End If

            ' Parameters: P1 is the load key "AR-IN-QUO", P2 is the id in quotes (Q001 becomes
            ' 'Q001'), P3 is this form's own id and P4 is the currency just copied from the
            ' header.
            Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-QUO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)

            ' Lines come from the second result table (index 1). Each row is handed to AddQuotationLine in
            ' order.
            ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddQuotationLine)
            ' Both calculations run only after every line has been added, so they see the full
            ' grid; keep tax before master.
            Calculate_Tax()
            Calculate_Master()
        Catch ex As Exception
            ' Errors from the query, a date conversion or a missing result table all end here. The
            ' form is left as far as the load got.
            Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Loading_Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same as MyGenerateFromQuotation, but reads a sales order. It also copies the PO number, uses
    ''' the "AR-IN-SO" load key and passes each line to AddOrderLine.
    ''' </summary>
    Sub MyGenerateFromSalesOrder(P1 As String)
        Try
            DGV.Rows.Clear()

            ' The joins and ship-to matching are the same as in the quotation routine; only the
            ' source table changes.
            Dim TSQL$ = "dorvolio_ar_so T1 " & _
                                                "LEFT JOIN dorvolio_mt_cus T2 " & _
                                                "ON T1.var_cusid = T2.var_id " & _
                                                "LEFT JOIN dorvolio_mt_emp T3 " & _
                                                "ON T1.var_empid = T3.var_id " & _
                                                "LEFT JOIN dorvolio_mt_cla T4 " & _
                                                "ON T1.var_claid = T4.var_id " & _
                                                "LEFT JOIN dorvolio_mt_ship_addr T5 " & _
                                                "ON (T1.var_cusid = T5.var_num AND T1.var_shipid = T5.var_id AND T5.var_type = 'MT-CUS')"

            ' This select list adds P_PO but otherwise matches the quotation's, including the
            ' uncoalesced dates.
            Dim SearchT$ = "T1.dat_date AS P_DATE, " & _
                                                         "T1.dat_due AS P_DUE, " & _
                                                         "COALESCE(T1.var_ref, '') AS P_REF, " & _
                                                         "COALESCE(T1.var_desc, '') AS P_DESC, " & _
                                                         "COALESCE(T1.var_cur, '') AS P_CUR, " & _
                                                         "COALESCE(T1.var_pricecode, '') AS P_PRICECODE, " & _
                                                         "COALESCE(T1.var_term, '') AS P_TERM, " & _
                                                         "COALESCE(T1.dou_disper, 0) AS P_DISC_PER, " & _
                                                         "COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, " & _
                                                         "COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, " & _
                                                         "COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, " & _
                                                         "COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, " & _
                                                         "COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, " & _
                                                         "COALESCE(T1.var_cusid, '') AS P_CUS, " & _
                                                         "COALESCE(T2.var_name, '') AS P_CUS_NAME, " & _
                                                         "COALESCE(T1.var_empid, '') AS P_EMP, " & _
                                                         "COALESCE(T3.var_name, '') AS P_EMP_NAME, " & _
                                                         "COALESCE(T1.var_claid, '') AS P_CLA, " & _
                                                         "COALESCE(T4.var_name, '') AS P_CLA_NAME, " & _
                                                         "COALESCE(T1.var_shipid, '') AS P_SHIP, " & _
                                                         "COALESCE(T5.var_name, '') AS P_SHIP_NAME, " & _
                                                         "COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR, " & _
                                                         "COALESCE(T1.var_po, '') AS P_PO, " & _
                                                         "COALESCE(T1.var_id, '') AS P_SO"

            ' As before, only the first row of the result is read.
            Dim DT As DataTable = CustomClass.CustomModule.GetTable(TSQL, SearchT, Nothing, {"T1.var_id", "=", P1}, Nothing, Nothing)

            ' When no row matches, the grid is still reloaded, but the header controls, T_PO
            ' included, keep their earlier values.
            If DT.Rows.Count > 0 Then
                T_CUS.Text = DT(0)("P_CUS")
                T_CUS_NAME.Text = DT(0)("P_CUS_NAME")
                T_EMP.Text = DT(0)("P_EMP")
                T_EMP_NAME.Text = DT(0)("P_EMP_NAME")
                T_CLA.Text = DT(0)("P_CLA")
                T_CLA_NAME.Text = DT(0)("P_CLA_NAME")
                D_DATE.Value = DT(0)("P_DATE")
                D_DUE.Value = DT(0)("P_DUE")
                T_REF.Text = DT(0)("P_REF")
                T_REM.Text = DT(0)("P_DESC")
                T_CUR.Text = DT(0)("P_CUR")
                T_PRI_COD.Text = DT(0)("P_PRICECODE")
                T_TERM.Text = DT(0)("P_TERM")
                TXT_HIDE(3).Text = DT(0)("P_SHIP")
                T_SA.Text = DT(0)("P_SHIP_NAME")
                T_SA_NAME.Text = DT(0)("P_SHIP_ADDR")
                ' T_PO is filled only on this path. A quotation load leaves it unchanged.
                T_PO.Text = DT(0)("P_PO")
                T_SO.Text = DT(0)("P_SO")
                ' The currency routine is called at the same point as in the quotation path: after
                ' T_CUR is set and before the percentages.
                MyCurrency(2)
                TXT_HIDE(0).Text = DT(0)("P_DISC_PER")
                TXT_HIDE(1).Text = DT(0)("P_TAX_PER")
                TXT_HIDE(2).Text = DT(0)("P_TAX_PER_1")
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "ST (" & TXT_HIDE(2).Text.Trim & "%)"
            End If

            ' P1 is the "AR-IN-SO" key; the other arguments are built exactly as in the quotation
            ' call, with P4 taken from the header currency.
            Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-SO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)

            ' Second result table again, handled by AddOrderLine rather than AddQuotationLine.
            ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddOrderLine)
            ' The recalculation order matches the quotation path and runs only after AddOrderLine
            ' has handled every row.
            Calculate_Tax()
            Calculate_Master()
        Catch ex As Exception
            ' The same single loading-error message as for quotations, with no detail from the
            ' exception.
            Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Loading_Error)
        End Try
    End Sub

End Class
