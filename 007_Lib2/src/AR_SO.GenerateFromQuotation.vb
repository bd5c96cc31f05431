' Fills a sale-order form from other documents and passes its id on to follow-up documents.
' Click_PO and MyGenerateFromQuotation both fill the line grid the same way: they call the stored
' procedure DORVOLIO_PRO_LOAD_ORDER with a module code and quoted source ids, then copy the rows
' of its second result table into the grid by position. Both finish by running Calculate_Tax and
' then Calculate_Master. Click_Transaction opens an invoice or purchase-order child form and has
' it generate from T_ID. Click_Mark switches the stored status between Open and Cancelled.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the finder with the current customer pre-filled. On OK it takes the chosen customer's
    ''' defaults and replaces or adds grid lines for every ticked source order. Any exception only
    ''' shows the generic error message, so changes made before the failure stay on the form.
    ''' </summary>
    Public Sub Click_PO()
        Try
            Using alw As New CustomClass.SYS_GEN
            With alw
                .Text = "Finder - Sale Order"
                .ModuleId = "AR-SO"

                Dim SELECTED As List(Of DataGridViewRow) = (From A As DataGridViewRow In .DGV.Rows Where CBool(A.Cells("COL_C1").Value) = True).ToList
                ' Every selected row maps to the same T_VEN text, so ShowCustomerPanel runs once
                ' if any row is already ticked, and not at all if none is.
                SELECTED.Select(Function(A As DataGridViewRow) CObj(.T_VEN.Text)).Distinct.ToList.ForEach(Sub(A As Object) alw.ShowCustomerPanel(A))

                alw.T_VEN.Text = T_CUS.Text.Trim
                alw.T_VEN_NAME.Text = T_CUS_NAME.Text.Trim

                If alw.ShowDialog = Windows.Forms.DialogResult.OK Then

                    T_CUS.Text = alw.T_VEN.Text.Trim
                    T_CUS_NAME.Text = alw.T_VEN_NAME.Text.Trim

                    Dim TCUS As DataTable = GetTable("dorvolio_mt_cus", "COALESCE(var_cur, ''), COALESCE(var_pricecode, ''), COALESCE(var_term, '')", , {"var_id", "=", T_CUS.Text.Trim})
                    If TCUS.Rows.Count > 0 Then
                        T_CUR.Text = TCUS(0)(0)
                        T_PRI_COD.Text = TCUS(0)(1)
                        T_TERM.Text = TCUS(0)(2)

                        ' The due date is worked out again from the customer's term, counted from
                        ' the document date without its time part.
                        D_DUE.Value = SysDueDate(TCUS(0)(2), D_DATE.Value.Date)

                        MyCurrency(2)
                    End If

                    ' The finder rows ticked in COL_C1 are loaded as source orders (COL_1 is the id).
                    Dim CODE As List(Of String) = (From R As DataGridViewRow In alw.DGV.Rows Where CBool(R.Cells("COL_C1").Value) = True Select CStr(R.Cells("COL_1").Value)).ToList
                    Dim OBJSYS As New DataSet
                    ' The ids are escaped, quoted and comma-joined, so A1 and B2 become 'A1','B2'.
                    ' The call runs even when nothing is ticked, and then receives ''.
                    OBJSYS = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-SO", "P2", "'" & String.Join("','", CODE.Select(Function(C As String) MySqlHelper.EscapeString(C))) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
                    If CODE.Count > 0 Then


                        ' The first ticked id is shown as the source reference, even when several
                        ' are ticked.
                        T_SO.Text = CODE(0)

                        ' Lines taken earlier from a picked quotation make way for its lines now.
                        CODE.ForEach(Sub(Id As String)
                                         ' Grid rows whose Num cell, after NullOK, equals a picked
                                         ' id are removed before reloading, so picking the same
                                         ' order twice does not duplicate its lines. The new-row
                                         ' placeholder is skipped.
                                         DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow AndAlso NullOK(R.Cells("Num").Value) = Id).ToList.ForEach(Sub(R) DGV.Rows.Remove(R))
                                     End Sub)

                        Call (From DR As DataRow In OBJSYS.Tables(1).Rows).ToList.ForEach(Sub(DR As DataRow)
                                                                                     ' Item arrays are cut to the grid's column count and
                                                                                     ' filled in by position, so the procedure's column
                                                                                     ' order must match the grid's column order.
                                                                                     DGV.Rows.Add(DR.ItemArray.Take(DGV.ColumnCount).ToArray)
                                                                                     End Sub)

                        Calculate_Tax()
                        Calculate_Master()

                    End If

                End If
            End With
            End Using
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.Err)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the grid and loads quotation P1 into it: first the header, joined to customer,
    ''' employee, class and ship-to names, then its lines. If no quotation row matches, the header
    ''' fields keep their old values, but the lines are still requested using the current T_CUR.
    ''' </summary>
    Public Sub MyGenerateFromQuotation(P1 As String)
        Try
            DGV.Rows.Clear()
            ' The ship address is matched on customer, ship id and type 'MT-CUS' all together.
            ' Text fields are COALESCEd to '' and amounts to 0, but the two dates are not.
            Dim TB1 As DataTable = GetTable("dorvolio_ar_quo T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id LEFT JOIN dorvolio_mt_ship_addr T5 ON (T1.var_cusid = T5.var_num AND T1.var_shipid = T5.var_id AND T5.var_type = 'MT-CUS')", "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T5.var_name, '') AS P_SHIP_NAME, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR, COALESCE(T1.var_id, '') AS P_SO", , {"T1.var_id", "=", P1})
            If TB1.Rows.Count > 0 Then
                T_CUS.Text = TB1(0)("P_CUS")
                T_CUS_NAME.Text = TB1(0)("P_CUS_NAME")
                T_EMP.Text = TB1(0)("P_EMP")
                T_EMP_NAME.Text = TB1(0)("P_EMP_NAME")
                T_CLA.Text = TB1(0)("P_CLA")
                T_CLA_NAME.Text = TB1(0)("P_CLA_NAME")
                D_DATE.Value = TB1(0)("P_DATE")
                D_DUE.Value = TB1(0)("P_DUE")
                T_REF.Text = TB1(0)("P_REF")
                T_REM.Text = TB1(0)("P_DESC")
                T_CUR.Text = TB1(0)("P_CUR")
                T_PRI_COD.Text = TB1(0)("P_PRICECODE")
                T_TERM.Text = TB1(0)("P_TERM")
                T_SA.Text = TB1(0)("P_SHIP_NAME")
                ' The ship id goes into hidden box 3, while T_SA shows its name and T_SA_NAME
                ' holds the address text.
                TXT_HIDE(3).Text = TB1(0)("P_SHIP")
                T_SA_NAME.Text = TB1(0)("P_SHIP_ADDR")

                T_SO.Text = TB1(0)("P_SO")

                MyCurrency(2)

                TXT_HIDE(0).Text = TB1(0)("P_DISC_PER")
                TXT_HIDE(1).Text = TB1(0)("P_TAX_PER")
                TXT_HIDE(2).Text = TB1(0)("P_TAX_PER_1")

                ' The percentages become label captions, so a 5 percent discount reads "Disc.
                ' (5%)".
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "ST (" & TXT_HIDE(2).Text.Trim & "%)"

            End If
            Dim OBJSYS As DataSet
            ' Uses module code AR-IN-QUO and sends the single quotation id, escaped and quoted.
            OBJSYS = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-QUO", "P2", "'" & MySqlHelper.EscapeString(P1) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
            Call (From DR As DataRow In OBJSYS.Tables(1).Rows).ToList.ForEach(Sub(DR As DataRow)
                                                                             DGV.Rows.Add(DR.ItemArray.Take(DGV.ColumnCount).ToArray)
                                                                         End Sub)
            Calculate_Tax()
            Calculate_Master()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.Err)
        End Try
    End Sub

    ''' <summary>
    ''' M_T1 opens an AR_IN form and M_T2 opens an AP_PO form. Each form is reused if GetChild finds
    ''' an open one and created otherwise. Any other sender does nothing.
    ''' </summary>
    Public Sub Click_Transaction(sender As ToolStripMenuItem)
        If sender Is M_T1 Then
            Dim OBJMOD As Form = GetChild("AR_IN", "AR_IN")
            Dim NEW_FORM As AR_IN = Nothing
            If IsNothing(OBJMOD) Then
                NEW_FORM = New AR_IN
            Else
                NEW_FORM = DirectCast(OBJMOD, AR_IN)
            End If
            With NEW_FORM
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' Its New action is clicked before generating, so the sale-order data is loaded
                ' onto a form that has just run New.
                .M_NEW.PerformClick()
                .MyGenerateFromSalesOrder(T_ID.Text.Trim)
            End With
        ElseIf sender Is M_T2 Then
            Dim OBJMOD As Form = GetChild("AP_PO", "AP_PO")
            Dim NEW_FORM As Lib1.AP_PO = Nothing
            If IsNothing(OBJMOD) Then
                NEW_FORM = New Lib1.AP_PO
            Else
                NEW_FORM = DirectCast(OBJMOD, Lib1.AP_PO)
            End If
            With NEW_FORM
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                .M_NEW.PerformClick()
                .MyGenerateFromSalesOrder(T_ID.Text.Trim)
            End With

        End If
    End Sub

    Public Sub Click_Mark()
        ' Orders marked Fully Invoiced return no row, so their status is left unchanged.
        Dim TB As DataTable = GetTable("dorvolio_ar_so", "var_status", , {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "<>", "Fully Invoiced"})
        If TB.Rows.Count > 0 Then
            ' Cancelled becomes Open, and any other status becomes Cancelled. The label is set
            ' directly, and MyStatus runs after the change.
            If TB(0)(0) = "Cancelled" Then
                UpdateTable("dorvolio_ar_so", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Open")
                L_STATUS.Text = "Open"
            Else
                UpdateTable("dorvolio_ar_so", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Cancelled")
                L_STATUS.Text = "Cancelled"
            End If
            MyStatus()
        End If
    End Sub
End Class
