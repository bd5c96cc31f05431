' Links a supplier return to a refund form and fills the return from a supplier invoice.
' Click_Transaction reuses or opens the AP_RF child form, resets it through its New command, then
' has it generate from this return's ID. MyGenerateFromSales copies the invoice header, sets the
' currency before loading lines through a stored procedure, and recalculates totals last.
Imports CustomClass.CustomModule
Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    Public Sub Click_Transaction(ByVal sender As ToolStripMenuItem)
        If sender Is M_T1 Then
            ' A True result from MyPermission ends the handler before any form is opened or
            ' changed.
            If MyPermission(FrmRep.Internal, Permission.Right, "AP_RF") Then Exit Sub
            ' GetChild yields Nothing when no AP_RF window exists, so at most one refund form is
            ' reused rather than duplicated.
            Dim FRM As Form = GetChild("AP_RF", "AP_RF")
            Dim CHILD_FORM As AP_RF = Nothing
            If IsNothing(FRM) Then
                CHILD_FORM = New AP_RF
            Else
                CHILD_FORM = FRM
            End If
            With CHILD_FORM
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' Clicking New first clears the child form, so the generated data does not mix
                ' with whatever it showed before.
                .M_NEW.PerformClick()
                .MyGenerateFromDocument(T_ID.Text.Trim, "dorvolio_ap_ret")
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies supplier invoice P1 (dorvolio_ap_in) into this return: header, terms and rates first, then
    ''' lines, then totals.
    ''' </summary>
    Sub MyGenerateFromSales(ByVal P1 As String)
        Try
            ' Clearing first keeps lines from an earlier load out of the result, even when the
            ' query or procedure later fails.
            DGV.Rows.Clear()
            Dim DT As DataTable = GetTable("dorvolio_ap_in T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id " & _
                "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id",
                                           "T1.dat_date AS P_DATE, " &
                                           "T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, " &
                                           "COALESCE(T1.var_desc, '') AS P_DESC, " &
                                           "COALESCE(T1.var_cur, '') AS P_CUR, " &
                                           "COALESCE(T1.var_term, '') AS P_TERM, " &
                                           "COALESCE(T1.dou_disper, 0) AS P_DISC_PER, " &
                                           "COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, " &
                                           "COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, " &
                                           "COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, " &
                                           "COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, " &
                                           "COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, " &
                                           "COALESCE(T1.var_venid, '') AS P_CUS, " &
                                           "COALESCE(T2.var_name, '') AS P_CUS_NAME, " &
                                           "COALESCE(T1.var_claid, '') AS P_CLA, " &
                                           "COALESCE(T4.var_name, '') AS P_CLA_NAME, " &
                                           "T1.var_id AS P_PO", Nothing, New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            ' With no matching invoice the header stays unchanged, but lines are still requested
            ' for P1.
            If DT.Rows.Count > 0 Then
                T_VEN.Text = DT(0).Item("P_CUS")
                T_VEN_NAME.Text = DT(0).Item("P_CUS_NAME")
                T_CLA.Text = DT(0).Item("P_CLA")
                T_CLA_NAME.Text = DT(0).Item("P_CLA_NAME")
                D_DATE.Value = DT(0).Item("P_DATE")
                D_DUE.Value = DT(0).Item("P_DUE")
                T_REF.Text = DT(0).Item("P_REF")
                T_REM.Text = DT(0).Item("P_DESC")
                T_CUR.Text = DT(0).Item("P_CUR")
                T_TERM.Text = DT(0).Item("P_TERM")
                T_PO.Text = DT(0).Item("P_PO")
                ' Runs only after T_CUR is set, and before the rates are copied.
                MyCurrency(2)
                TXT_HIDE(0).Text = DT(0).Item("P_DISC_PER")
                TXT_HIDE(1).Text = DT(0).Item("P_TAX_PER")
                TXT_HIDE(2).Text = DT(0).Item("P_TAX_PER_1")
                ' The labels echo the stored rates. For example, a P_DISC_PER of 5 shows "Disc.
                ' (5%)".
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "SCT (" & TXT_HIDE(2).Text.Trim & "%)"
            End If

            ' P2 wraps the ID in single quotes. P3 joins this return's ID and UID with a
            ' semicolon. P4 uses the currency loaded above.
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AP-IN", "P2", "'" & P1 & "'", _
                                             "P3", T_ID.Text.Trim & ";" & UID, "P4", T_CUR.Text.Trim)
            ' Only the second result table holds invoice lines. Each row is passed to
            ' Add_Invoice_Line in order.
            DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Add_Invoice_Line)
            ' Totals are computed after all lines exist, so they reflect the full grid.
            Calculate_Master()
        Catch ex As Exception
            ' Any failure, including a missing second table, shows the no-data message instead of
            ' raising an error.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.NoData)
        End Try
    End Sub

End Class
