' Fills this invoice form from a stored purchase order and opens follow-up documents from the
' current invoice. MyGenerateFromPurchaseOrder reads the order header, with vendor and class
' names, into the form's controls. It then loads the order lines through a stored procedure into
' the grid and recalculates tax and totals. Click_Transaction serves three menu items. For each
' one it checks permission, reuses an open child form of the target type or creates one, starts a
' new record on it, and hands it this form's ID.
Imports MySql.Data.MySqlClient
Imports CustomClass

Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' P1 is the order ID. It is matched against T1.var_id in the header query, and it is wrapped
    ''' in single quotes before being passed as P2 to the procedure.
    ''' </summary>
    Sub MyGenerateFromPurchaseOrder(ByVal P1 As String)
        Try
            ' Clearing first keeps lines from an earlier load out of the grid. If no header row
            ' matches P1, the grid simply stays empty.
            DGV.Rows.Clear()
            'PURCHASE ORDER
            Dim DT As DataTable = GetTable("dorvolio_ap_po T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id", _
                                           "COALESCE(T1.var_type, '') AS P_TYPE" & _
                                           ", T1.dat_date AS P_DATE" & _
                                           ", T1.dat_due AS P_DUE" & _
                                           ", COALESCE(T1.var_ref, '') AS P_REF" & _
                                           ", COALESCE(T1.var_desc, '') AS P_DESC" & _
                                           ", COALESCE(T1.var_cur, '') AS P_CUR" & _
                                           ", COALESCE(T1.var_term, '') AS P_TERM" & _
                                           ", COALESCE(T1.dou_disper, 0) AS P_DISC_PER" & _
                                           ", COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL" & _
                                           ", COALESCE(T1.dou_taxper, 0) AS P_TAX_PER" & _
                                           ", COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL" & _
                                           ", COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1" & _
                                           ", COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1" & _
                                           ", COALESCE(T1.var_venid, '') AS P_CUS" & _
                                           ", COALESCE(T2.var_name, '') AS P_CUS_NAME" & _
                                           ", COALESCE(T1.var_claid, '') AS P_CLA" & _
                                           ", COALESCE(T4.var_name, '') AS P_CLA_NAME" & _
                                           ", COALESCE(T1.var_id, '') AS P_PO", , {"T1.var_id", "=", P1})


            ' Only the first matching header row is used to fill the controls.
            If DT.Rows.Count > 0 Then
                C_TYPE.SelectedItem = DT(0)("P_TYPE")
                T_VEN.Text = DT(0)("P_CUS")
                T_VEN_NAME.Text = DT(0)("P_CUS_NAME")
                T_CLA.Text = DT(0)("P_CLA")
                T_CLA_NAME.Text = DT(0)("P_CLA_NAME")
                ' Unlike the text columns, the dates are not wrapped in COALESCE. A null date
                ' makes CDate throw, which sends control to the Catch block with earlier controls
                ' already filled.
                D_DATE.Value = CDate(DT(0)("P_DATE"))
                D_DUE.Value = CDate(DT(0)("P_DUE"))
                T_REF.Text = DT(0)("P_REF")
                T_REM.Text = DT(0)("P_DESC")
                T_CUR.Text = DT(0)("P_CUR")
                T_TERM.Text = DT(0)("P_TERM")
                T_PO.Text = DT(0)("P_PO")

                MyCurrency(2)

                ' The hidden boxes keep the percentages for the later calculations, and the labels
                ' echo them. For example, a tax percent of 7 makes the VAT label read "VAT (7%)".
                TXT_HIDE(0).Text = DT(0)("P_DISC_PER")
                TXT_HIDE(1).Text = DT(0)("P_TAX_PER")
                TXT_HIDE(2).Text = DT(0)("P_TAX_PER_1")

                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "WHT (" & TXT_HIDE(2).Text.Trim & "%)"

                ' UCase makes the match case-insensitive. A type of "Apply to GL Account" selects
                ' AP-IN-PO-GL, and every other type keeps AP-IN-PO-PI.
                Dim STR_TYPE As String = "AP-IN-PO-PI"
                If UCase(DT(0)("P_TYPE")) = "APPLY TO GL ACCOUNT" Then
                    STR_TYPE = "AP-IN-PO-GL"
                End If

                'GET ITEM PURCHASE ORDER
                Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", _
                                                 "P1", STR_TYPE, _
                                                 "P2", "'" & P1 & "'", _
                                                 "P3", T_ID.Text.Trim & ";" & UID, _
                                                 "P4", T_CUR.Text.Trim)
                ' P3 joins this form's ID and UID with a semicolon, and P4 passes the currency
                ' just loaded. Each row's ItemArray is added as is, so the column order of the
                ' first result table must match the grid's columns.
                DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(X)
                                                                      DGV.Rows.Add(X.ItemArray)
                                                                  End Sub)


                ' These run only after the grid is filled, so the totals cover the loaded order
                ' lines.
                Calculate_Tax()
                Calculate_Master()


            End If
        Catch ex As Exception
            ' Any failure in the load ends in this one generic message, and whatever was filled
            ' before the failure is left on the form.
            Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.M_PRO_ERR)
        End Try
    End Sub

    Sub Click_Transaction(ByVal sender As ToolStripMenuItem)
        ' M_T1 opens AP_RET, but only when the type is Purchase Inventory; for other types the
        ' click does nothing.
        If sender Is M_T1 Then

            ' A True result from MyPermission ends the handler before any form is opened.
            If MyPermission(FrmRep.Setup, Permission.Add, "AP_RET") Then
                Return
            End If

            If C_TYPE.Text.Trim = "Purchase Inventory" Then

                ' GetChild supplies an already open AP_RET if there is one, so a second window is
                ' not created.
                Dim CHLD As Form = GetChild("AP_RET", "AP_RET")
                Dim NEW_FORM As AP_RET = Nothing
                If IsNothing(CHLD) Then
                    NEW_FORM = New AP_RET
                Else
                    NEW_FORM = CHLD
                End If
                With NEW_FORM
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' The new-record click comes before MyGenerateFromSales so that the loaded
                    ' data lands on a fresh record.
                    .M_NEW.PerformClick()
                    .MyGenerateFromSales(T_ID.Text.Trim)
                End With
            End If


        ElseIf sender Is M_T2 Then
            ' M_T2 follows the same permission, reuse and new-record steps, targeting AP_DN.
            If MyPermission(FrmRep.Setup, Permission.Add, "AP_DN") Then
                Return
            End If
            Dim CHLD As Form = GetChild("AP_DN", "AP_DN")
            Dim NEW_FORM As AP_DN = Nothing
            If IsNothing(CHLD) Then
                NEW_FORM = New AP_DN
            Else
                NEW_FORM = CHLD
            End If
            With NEW_FORM
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                .M_NEW.PerformClick()
                .MyGenerateFromSales(T_ID.Text.Trim)
            End With
        ElseIf sender Is M_T3 Then
            ' M_T3 repeats the pattern for AP_PY, passing the same invoice ID.
            If MyPermission(FrmRep.Setup, Permission.Add, "AP_PY") Then
                Return
            End If
            Dim CHLD As Form = GetChild("AP_PY", "AP_PY")
            Dim NEW_FORM As AP_PY = Nothing
            If IsNothing(CHLD) Then
                NEW_FORM = New AP_PY
            Else
                NEW_FORM = CHLD
            End If
            With NEW_FORM
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                .M_NEW.PerformClick()
                .MyGenerateFromSales(T_ID.Text.Trim)
            End With

        End If

    End Sub
End Class
