' Loads a sales record into this return form so it can be turned into a return. The header comes
' from a joined query on the record id P1, and the detail lines come from a stored procedure. Each
' detail row is passed to AddSalesDetail, and Calculate_Master then works out the totals. Header
' fields must be filled first, because the procedure reads the currency from the form.
Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    Public Sub MyGenerateFromSales(ByVal P1 As String)
        Try

            ' Clearing the grid first stops detail rows from an earlier load from being added to
            ' this one.
            DGV.Rows.Clear()

            Dim DT As DataTable
            ' COALESCE turns null columns into empty text or 0, so the Text assignments below
            ' never receive DBNull. The ship-address join matches only 'MT-CUS' rows.
            DT = GetTable("dorvolio_ar_in T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id LEFT JOIN dorvolio_mt_ship_addr T5 ON (T1.var_cusid = T5.var_num AND T1.var_shipid = T5.var_id AND T5.var_type = 'MT-CUS')",
                                          "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T5.var_name, '') AS P_SHIP_NAME, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR, COALESCE(T1.var_po, '') AS P_PO, COALESCE(T1.var_so, '') AS P_SO",
                                          Nothing, {"T1.var_id", "=", P1}, Nothing, Nothing)
            ' With no header row, the fields keep their old values, but the details still load.
            If DT.Rows.Count > 0 Then

                T_CUS.Text = DT(0).Item("P_CUS")
                T_CUS_NAME.Text = DT(0).Item("P_CUS_NAME")
                T_EMP.Text = DT(0).Item("P_EMP")
                T_EMP_NAME.Text = DT(0).Item("P_EMP_NAME")
                T_CLA.Text = DT(0).Item("P_CLA")
                T_CLA_NAME.Text = DT(0).Item("P_CLA_NAME")
                D_DATE.Value = DT(0).Item("P_DATE")
                D_DUE.Value = DT(0).Item("P_DUE")
                T_REF.Text = DT(0).Item("P_REF")
                T_REM.Text = DT(0).Item("P_DESC")
                T_CUR.Text = DT(0).Item("P_CUR")
                T_PRI_COD.Text = DT(0).Item("P_PRICECODE")
                T_TERM.Text = DT(0).Item("P_TERM")
                TXT_HIDE(3).Text = DT(0).Item("P_SHIP")
                T_SA.Text = DT(0).Item("P_SHIP_NAME")
                T_SA_NAME.Text = DT(0).Item("P_SHIP_ADDR")
                T_PO.Text = DT(0).Item("P_PO")
                T_SO.Text = DT(0).Item("P_SO")

                'SYSTEM CURRENCY
                MyCurrency(2)

                TXT_HIDE(0).Text = DT(0).Item("P_DISC_PER")
                TXT_HIDE(1).Text = DT(0).Item("P_TAX_PER")
                TXT_HIDE(2).Text = DT(0).Item("P_TAX_PER_1")

                ' For example, a stored discount of 5 gives the label "Disc. (5%)".
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim() & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim() & "%)"
                L_WHT.Text = "ST (" & TXT_HIDE(2).Text.Trim() & "%)"

            End If

            Dim DS As DataSet
            ' P2 is sent wrapped in single quotes. P4 uses the currency loaded above.
            DS = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-RET", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim(), "P4", T_CUR.Text.Trim())
            ' Only the second result table is used, and AddSalesDetail is called once per row.
            DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddSalesDetail)
            ' Totals are computed only after every detail row has been added.
            Calculate_Master()


        Catch ex As Exception
            ' Any failure shows the same no-data message, and fields filled before the failure
            ' stay filled.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.NO_DATA)
        End Try
    End Sub

End Class
