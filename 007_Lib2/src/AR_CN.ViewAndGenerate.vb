' Opens related screens from a credit note and fills a credit note from a sales invoice.
' Click_View looks up the posted journal id of the current credit note and shows the journal form
' positioned on it. Click_Transaction opens the refund form and has it generate from this credit
' note. MyGenerateFromSales copies the header, discount and tax amounts of invoice P1, runs a load
' procedure, then recalculates tax and totals. Each opener reuses an open MDI child of the same
' name if there is one, otherwise creates it, and parents it to F before showing it.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

#Region "1. SUBROUTINE"

#Region "Custom"
#End Region

    Public Sub Click_View()
        ' A True result from MyPermission ends the method here, so no lookup or form opening
        ' happens.
        If MyPermission(FrmRep.AR, Permission.View, "GL_JE") Then Exit Sub
        ' Only a row whose id matches T_ID and whose status is Posted is returned, so a draft
        ' credit note opens nothing; a null journal id comes back as 0.
        Dim DT As DataTable = GetTable("dorvolio_ar_cn T", "COALESCE(T.int_jid, 0)", Nothing, _
                                       New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND", _
                                       "T.var_status", "=", "Posted"}, Nothing, Nothing)

        If DT.Rows.Count > 0 Then
            Dim FRM As Form = GetChild("GL_JE", "GL_JE") 'GET_FORM_NAME(Header, Detail)
            Dim CTRL As GL_JE = Nothing
            ' An existing child is reused rather than opened twice.
            If IsNothing(FRM) = True Then CTRL = New GL_JE Else CTRL = FRM
            With CTRL
                .BringToFront()
                .MdiParent = F
                .Show()
                ' The index is filled before B_N is clicked. It is derived from the journal id in
                ' the first row, for example 0 when int_jid was null.
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", DT(0)(0), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub
    Public Sub Click_Transaction(sender As System.Windows.Forms.ToolStripMenuItem)
        ' Only M_T1 is handled; any other menu item passed in does nothing.
        If Object.ReferenceEquals(sender, Me.M_T1) Then
            If MyPermission(FrmRep.AR, Permission.View, "AR_RF") Then Exit Sub
            Dim FRM As Form = GetChild("AR_RF", "AR_RF") 'GET_FORM_NAME(Header, Detail)
            Dim CTRL As AR_RF = Nothing
            If IsNothing(FRM) = True Then CTRL = New AR_RF Else CTRL = FRM
            With CTRL
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' M_NEW is clicked before generating, so the refund form starts a new record that
                ' MyGenerateFromDocument then fills with this credit note's id and table name.
                .M_NEW.PerformClick()
                .MyGenerateFromDocument(T_ID.Text.Trim, "dorvolio_ar_cn")
            End With
        End If
    End Sub
    Public Sub MyGenerateFromSales(ByVal P1 As String)
        Try
            ' The grid is cleared first, so it stays empty if no invoice is found or the load
            ' fails.
            DGV.Rows.Clear()
            ' The ship address join matches on customer, ship id and type 'MT-CUS'. COALESCE turns
            ' missing text into '' and missing amounts into 0, but the two dates are not
            ' coalesced.
            Dim DT As DataTable = GetTable("dorvolio_ar_in T1 " & _
                                           "LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id " & _
                                           "LEFT JOIN dorvolio_mt_emp T3 ON T1.var_empid = T3.var_id " & _
                                           "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id " & _
                                           "LEFT JOIN " & _
                                           "dorvolio_mt_ship_addr T5 ON (T1.var_cusid = T5.var_num AND T1.var_shipid = T5.var_id AND T5.var_type = 'MT-CUS')" _
                                           , "COALESCE(T1.var_type, '') AS P_TYPE, T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, " & _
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
                                           "COALESCE(T1.var_so, '') AS P_SO" _
                                           , Nothing, New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)

            If DT.Rows.Count > 0 Then
                C_TYPE.SelectedItem = DT(0)("P_TYPE")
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
                T_PO.Text = DT(0)("P_PO")
                T_SO.Text = DT(0)("P_SO")

                ' This runs after T_CUR has been set from the invoice and before the amounts are
                ' formatted with P_DEC_AMT_FOR.
                MyCurrency(2)

                ' Percentages go into hidden boxes and are echoed in the labels, for example a VAT
                ' rate of 12 shows as "VAT (12%)".
                TXT_HIDE(0).Text = DT(0)("P_DISC_PER")
                T_DISC.T_1.Text = ToDoubleFormat(DT(0)("P_DISC_DOL"), P_DEC_AMT_FOR)
                TXT_HIDE(1).Text = DT(0)("P_TAX_PER")
                T_VAT.T_1.Text = ToDoubleFormat(DT(0)("P_TAX_DOL"), P_DEC_AMT_FOR)
                TXT_HIDE(2).Text = DT(0)("P_TAX_PER_1")
                T_WHT.T_1.Text = ToDoubleFormat(DT(0)("P_TAX_DOL_1"), P_DEC_AMT_FOR)
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "ST (" & TXT_HIDE(2).Text.Trim & "%)"

                Dim S1 As String = "AR-CN-GS"
                ' UCase makes the match case-insensitive, so "Apply to GL Account" selects the GL
                ' variant. Every other type, including an empty one, uses the goods variant.
                If UCase(DT(0)("P_TYPE")) = "APPLY TO GL ACCOUNT" Then S1 = "AR-CN-GL"

                ' P2 is passed with surrounding single quotes, for example invoice INV1 goes as
                ' 'INV1', while P3 and P4 carry this credit note's id and currency.
                Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", S1, "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
                DS.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach( _
                    Sub(DR As DataRow)
                    End Sub)

                ' Tax is calculated before the master totals.
                Calculate_Tax()
                Calculate_Master()
            End If
        Catch ex As Exception
            ' Any exception is reduced to a general information message, and fields set before the
            ' failure keep their values.
            Loading_Message(MSG_TYPE.Information, MSG_KEY.General)
        End Try
    End Sub

#End Region

End Class
