' Keeps the purchase-order grid and its totals consistent, and fills the form from other
' documents. Edits reach Calculate_Detail for one row, or Calculate_Detail_Again_Disc to apply one
' discount percentage to every row. Both lay out columns by the document type in C_TYPE and finish
' in Calculate_Master, which sums the grid into the subtotal, discount, total, functional total
' and balance boxes. The two MyGenerate methods clear the grid, read a header with GetTable and
' lines with the DORVOLIO_PRO_LOAD_ORDER procedure, then run Calculate_Tax and Calculate_Master.
' Click_Transaction works the other way, opening an invoice form and passing it this order's ID.
Imports CustomClass.CustomModule

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the M_T1 menu item is handled; any other sender falls through the Select Case and
    ''' nothing happens.
    ''' </summary>
    Public Sub Click_Transaction(ByVal sender As System.Windows.Forms.ToolStripMenuItem)
        Select Case True
            Case sender Is M_T1
                ' A True result from MyPermission ends the handler before any form is found or
                ' created.
                If MyPermission(FrmRep.AP_IN, Permission.View, "AP_IN") = True Then Exit Sub
                ' An AP_IN child that GetChild finds already open is reused; a new one is created
                ' only when none is found.
                Dim FRM As Form = GetChild("AP_IN", "AP_IN")
                Dim invoiceForm As AP_IN = Nothing
                If IsNothing(FRM) = True Then
                    invoiceForm = New AP_IN
                Else
                    invoiceForm = FRM
                End If
                With invoiceForm
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' Order matters: the M_NEW click runs first, and the purchase-order data is
                    ' filled in after it, keyed by this form's trimmed ID.
                    .M_NEW.PerformClick()
                    .MyGenerateFromPurchaseOrder(T_ID.Text.Trim)
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Recalculates one grid row after the cell in column ColInd changes, then refreshes the
    ''' totals. The edited column decides which value is derived from which, so a user can type
    ''' either a percentage or an amount.
    ''' </summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim DGV_MASTER As DataGridViewRow = DGV.Rows(RowInd)
        ' The blank placeholder row at the bottom of the grid holds no data and is skipped.
        If DGV_MASTER.IsNewRow = True Then Exit Sub
        Dim Type As String = C_TYPE.Text.Trim
        Select Case Type
            Case "Purchase Inventory"

                ' Purchase Inventory layout: 6 quantity, 7 unit cost, 8 amount, 9 discount
                ' percent, 10 discount amount, 11 net. Example: quantity 4 and cost 12.5 give
                ' amount 50.
                Dim DB_05, DB_06, DB_08, DB_09, DB_10 As Double
                DB_05 = ToDouble(DGV_MASTER.Cells(6).Value, P_DEC_QTY_FUN)
                DB_06 = ToDouble(DGV_MASTER.Cells(7).Value, P_DEC_COST_FOR)
                DB_08 = ToDouble(DB_05 * DB_06, P_DEC_AMT_FOR) 'AMOUNT
                If ColInd = 8 Then 'AMOUNT
                    ' Editing the amount back-solves the unit cost: amount 60 over quantity 4
                    ' gives cost 15. With quantity zero the cost keeps its value, and the typed
                    ' amount is still used.
                    If DB_05 <> 0 Then DGV_MASTER.Cells(7).Value = ToDouble(ToDouble(DGV_MASTER.Cells(8).Value, P_DEC_AMT_FOR) / DB_05, P_DEC_COST_FOR)
                    DB_08 = ToDouble(DGV_MASTER.Cells(8).Value, P_DEC_AMT_FOR)
                Else
                    DGV_MASTER.Cells(8).Value = DB_08
                End If
                DB_09 = 0.0
                ' A zero amount skips the percentage maths, which would otherwise divide by zero
                ' when the discount amount is edited. The discount amount is then forced to zero,
                ' and the percentage is left as it was.
                If DB_08 <> 0.0 Then
                    'TOTAL AMOUNT <> 0.0
                    If ColInd = 10 Then
                        ' Editing the discount amount re-derives the percentage: 7.5 off an amount
                        ' of 50 gives 15 percent.
                        DGV_MASTER.Cells(9).Value = ToDouble(ToDouble(DGV_MASTER.Cells(10).Value, P_DEC_AMT_FOR) * 100 / DB_08, P_DEC_PER_SYS)
                        DB_09 = ToDouble(DGV_MASTER.Cells(10).Value, P_DEC_AMT_FOR)
                    Else
                        ' Any other edit keeps the percentage and re-derives the amount: 10
                        ' percent of 50 gives 5.
                        DB_09 = ToDouble(ToDouble(DGV_MASTER.Cells(9).Value, P_DEC_PER_SYS) / 100 * DB_08, P_DEC_AMT_FOR)
                        DGV_MASTER.Cells(10).Value = DB_09
                    End If
                Else
                    DGV_MASTER.Cells(10).Value = 0.0
                End If
                ' Net is amount less discount, so 50 with a discount of 5 stores 45 in column 11.
                DB_10 = DB_08 - DB_09
                DGV_MASTER.Cells(11).Value = ToDouble(DB_10, P_DEC_AMT_FOR)
            ' Additional Costing has no quantity or cost; column 8 is the amount itself, and the
            ' discount uses columns 9 and 10 as above.
            Case "Additional Costing"

                Dim DB_05, DB_06, DB_07, DB_09, DB_10 As Double
                DB_05 = ToDouble(DGV_MASTER.Cells(8).Value, P_DEC_AMT_FOR)
                DB_06 = 0.0
                DB_07 = 0.0
                If DB_05 <> 0.0 Then
                    If ColInd = 10 Then
                        DGV_MASTER.Cells(9).Value = ToDouble(ToDouble(DGV_MASTER.Cells(10).Value, P_DEC_AMT_FOR) * 100 / DB_05, P_DEC_PER_SYS)
                        DB_06 = ToDouble(DGV_MASTER.Cells(10).Value, P_DEC_AMT_FOR)
                    Else
                        DB_06 = ToDouble(ToDouble(DGV_MASTER.Cells(9).Value, P_DEC_PER_SYS) / 100 * DB_05, P_DEC_AMT_FOR)
                        DGV_MASTER.Cells(10).Value = DB_06
                    End If
                Else
                    DGV_MASTER.Cells(10).Value = 0.0
                End If
                DB_09 = 0.0
                ' DB_07 stays zero, so the net is amount minus discount, like the inventory case.
                DB_10 = DB_05 - DB_06 + DB_07
                DGV_MASTER.Cells(11).Value = ToDouble(DB_10, P_DEC_AMT_FOR)


            ' Apply to GL Account shifts everything left: 4 amount, 5 discount percent, 6 discount
            ' amount, 7 net.
            Case "Apply to GL Account"

                Dim DB_03, DB_04, DB_05, DB_07, DB_08 As Double
                DB_03 = ToDouble(DGV_MASTER.Cells(4).Value, P_DEC_AMT_FOR)
                DB_04 = 0.0
                DB_05 = 0.0
                If DB_03 <> 0.0 Then
                    ' Here column 6 is the discount amount, so editing it re-derives the
                    ' percentage in column 5.
                    If ColInd = 6 Then
                        DGV_MASTER.Cells(5).Value = ToDouble(ToDouble(DGV_MASTER.Cells(6).Value, P_DEC_AMT_FOR) * 100 / DB_03, P_DEC_PER_SYS)
                        DB_04 = ToDouble(DGV_MASTER.Cells(6).Value, P_DEC_AMT_FOR)
                    Else
                        DB_04 = ToDouble(ToDouble(DGV_MASTER.Cells(5).Value, P_DEC_PER_SYS) / 100 * DB_03, P_DEC_AMT_FOR)
                        DGV_MASTER.Cells(6).Value = DB_04
                    End If
                Else
                    DGV_MASTER.Cells(6).Value = 0.0
                End If
                DB_07 = 0
                ' DB_05 stays zero, so column 7 is amount minus discount: 200 with 10 percent
                ' gives 180.
                DB_08 = DB_03 - DB_04 + DB_05
                DGV_MASTER.Cells(7).Value = ToDouble(DB_08, P_DEC_AMT_FOR)
        End Select

        ' Totals are refreshed after every single-row edit, so the footer boxes follow the grid at
        ' once.
        Calculate_Master()
    End Sub

    ''' <summary>
    ''' Applies DisPer to every data row, replacing each row's own percentage. It uses the Type
    ''' passed in rather than reading C_TYPE, so the caller must pass the same type strings the grid
    ''' layout follows.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, Optional ByVal DisDol As Double = 0.0)

        ' Only real rows are listed; the grid's placeholder new row is filtered out before the
        ' loop.
        With Me.DGV.Rows.Cast(Of DataGridViewRow) _
                         .Where(Function(X) X.IsNewRow = False).ToList

            .ForEach(Sub(DgvRow)
                         Select Case Type
                             Case "Purchase Inventory"

                                 Dim DB_05, DB_06, DB_08, DB_09, DB_10 As Double
                                 DB_05 = ToDouble(DgvRow.Cells(6).Value, P_DEC_QTY_FUN)
                                 DB_06 = ToDouble(DgvRow.Cells(7).Value, P_DEC_COST_FOR)
                                 ' The amount is always rebuilt from quantity times cost here, so
                                 ' an amount typed directly into column 8 is replaced.
                                 DB_08 = ToDouble(DB_05 * DB_06, P_DEC_AMT_FOR) 'AMOUNT

                                 DgvRow.Cells(8).Value = DB_08

                                 DB_09 = 0.0
                                 If DB_08 <> 0.0 Then
                                     'TOTAL AMOUNT <> 0.0
                                     Dim DbPer As Double = ToDouble(DgvRow.Cells(9).Value, P_DEC_PER_SYS)
                                     ' Whatever the cell held, the row takes the passed
                                     ' percentage: DisPer 5 on an amount of 80 writes 5 to column
                                     ' 9 and 4 to column 10.
                                     DbPer = DisPer

                                     DB_09 = ToDouble(DbPer / 100 * DB_08, P_DEC_AMT_FOR)
                                     DgvRow.Cells(9).Value = DbPer
                                     DgvRow.Cells(10).Value = DB_09
                                 Else
                                     DgvRow.Cells(10).Value = 0.0
                                 End If
                                 ' The net column is rewritten for every row, including rows whose
                                 ' amount is zero, which end with a zero discount and a zero net.
                                 DB_10 = DB_08 - DB_09
                                 DgvRow.Cells(11).Value = ToDouble(DB_10, P_DEC_AMT_FOR)
                             Case "Additional Costing"

                                 Dim DB_05, DB_06, DB_07, DB_09, DB_10 As Double
                                 DB_05 = ToDouble(DgvRow.Cells(8).Value, P_DEC_AMT_FOR)
                                 DB_06 = 0.0
                                 DB_07 = 0.0
                                 If DB_05 <> 0.0 Then
                                     'TOTAL AMOUNT <> 0.0
                                     Dim DbPer As Double = ToDouble(DgvRow.Cells(9).Value, P_DEC_PER_SYS)
                                     ' Additional Costing keeps the typed amount in column 8 and
                                     ' only replaces the percentage and the discount derived from
                                     ' it.
                                     DbPer = DisPer

                                     DB_06 = ToDouble(DbPer / 100 * DB_05, P_DEC_AMT_FOR)
                                     DgvRow.Cells(9).Value = DbPer
                                     DgvRow.Cells(10).Value = DB_06
                                 Else
                                     DgvRow.Cells(10).Value = 0.0
                                 End If
                                 DB_09 = 0.0
                                 DB_10 = DB_05 - DB_06 + DB_07
                                 DgvRow.Cells(11).Value = ToDouble(DB_10, P_DEC_AMT_FOR)
                             ' Unlike the other two layouts, a zero amount leaves columns 5 and 6
                             ' untouched instead of zeroing the discount.
                             Case "Apply to GL Account"

                                 Dim DB_03, DB_04, DB_05, DB_07, DB_08 As Double
                                 DB_03 = ToDouble(DgvRow.Cells(4).Value, P_DEC_AMT_FOR)
                                 DB_04 = 0.0
                                 DB_05 = 0.0
                                 If DB_03 <> 0.0 Then
                                     Dim DbPer As Double = ToDouble(DgvRow.Cells(5).Value, P_DEC_PER_SYS)
                                     DbPer = DisPer

                                     ' In this branch the discount amount is held in DB_05, not
                                     ' DB_04, before it is written to column 6.
                                     DB_05 = ToDouble(DbPer / 100 * DB_03, P_DEC_AMT_FOR)
                                     DgvRow.Cells(5).Value = DbPer
                                     DgvRow.Cells(6).Value = DB_05
                                 End If
                                 DB_08 = 0
                                 ' DB_08 was just set to 0, so this is amount minus discount: 200
                                 ' at 5 percent gives 190 in column 7.
                                 DB_08 = DB_03 - DB_05 + DB_08
                                 DgvRow.Cells(7).Value = ToDouble(DB_08, P_DEC_AMT_FOR)
                         End Select

                     End Sub)
        End With
        ' Totals are recomputed once, after all rows are updated, rather than once per row.
        Calculate_Master()
    End Sub

    ''' <summary>
    ''' Rebuilds the footer from the grid. Which columns are summed depends on the current C_TYPE
    ''' text; an unmatched type leaves the subtotal and discount at zero.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim SUBTOT, SUBTOT_DISC, SUBTOT_VAT, SUBTOT_WHT As Double
        ' Inventory and Additional Costing both sum amount column 8 and discount column 10; the GL
        ' layout sums columns 4 and 6. Net columns are never read here.
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Me.DGV.Rows.Cast(Of DataGridViewRow) _
                     .Where(Function(X) X.IsNewRow = False).ToList _
                     .ForEach(Sub(DgvRow)
                                  SUBTOT += ToDouble(DgvRow.Cells(8).Value, P_DEC_AMT_FOR)
                                  SUBTOT_DISC += ToDouble(DgvRow.Cells(10).Value, P_DEC_AMT_FOR)
                              End Sub)
            Case "Additional Costing"
                Me.DGV.Rows.Cast(Of DataGridViewRow) _
                     .Where(Function(X) X.IsNewRow = False).ToList _
                     .ForEach(Sub(DgvRow)
                                  SUBTOT += ToDouble(DgvRow.Cells(8).Value, P_DEC_AMT_FOR)
                                  SUBTOT_DISC += ToDouble(DgvRow.Cells(10).Value, P_DEC_AMT_FOR)
                              End Sub)
            Case "Apply to GL Account"
                Me.DGV.Rows.Cast(Of DataGridViewRow) _
                     .Where(Function(X) X.IsNewRow = False).ToList _
                     .ForEach(Sub(DgvRow)
                                  SUBTOT += ToDouble(DgvRow.Cells(4).Value, P_DEC_AMT_FOR)
                                  SUBTOT_DISC += ToDouble(DgvRow.Cells(6).Value, P_DEC_AMT_FOR)
                              End Sub)
        End Select
        T_SUB.T_1.Text = ToDoubleFormat(SUBTOT, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(SUBTOT_DISC, P_DEC_AMT_FOR)
        ' VAT and WHT are not computed here; their boxes are only re-formatted from the text they
        ' already hold, so any tax figure must be set before this runs.
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim SUM_TOTAL_FOR As Double
        ' Total is subtotal minus discount plus VAT minus WHT. Example: 100 - 10 + 6.3 - 1 gives
        ' 95.3.
        SUM_TOTAL_FOR = ToDouble((SUBTOT - SUBTOT_DISC + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)) - ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' The functional-currency total multiplies by the rate in T_RATE1, which is read without
        ' rounding; 95.3 at rate 4 gives 381.2, formatted with the functional amount precision.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(SUM_TOTAL_FOR * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(SUM_TOTAL_FOR, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' The balance is the total less the amount already paid: 95.3 with 50 paid leaves 45.3.
        T_BAL.T_1.Text = ToDoubleFormat(SUM_TOTAL_FOR - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub

    ''' <summary>
    ''' Fills the form from a purchase request P1, restricted to detail lines of vendor P2. The
    ''' header query joins to the detail table, so it can return one row per line, and only the
    ''' first row is used for header fields.
    ''' </summary>
    Public Sub MyGenerateFromPurchaseRequest(ByVal P1 As String, Optional ByVal P2 As String = "")
        Try
            ' The grid is emptied first; if the header query finds nothing, the form keeps an
            ' empty grid and the header fields are left as they were.
            Me.DGV.Rows.Clear()
            Dim DT0_1 As DataTable = GetTable("dorvolio_ap_pr T1 LEFT JOIN dorvolio_ap_pr_det T2 ON T1.var_id = T2.var_id " &
                                              "LEFT JOIN dorvolio_mt_ven T3 ON T2.var_venid = T3.var_id " &
                                              "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id",
                               "COALESCE(T1.var_type, '') AS P_TYPE, " &
                               "T1.dat_date AS P_DATE, COALESCE(T1.var_ref, '') AS P_REF, " &
                               "COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T3.var_cur, '') AS P_CUR, COALESCE(T3.var_term, '') AS P_TERM, " &
                               "COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, " &
                               "COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, " &
                               "COALESCE(T2.var_venid, '') AS P_CUS, COALESCE(T3.var_name, '') AS P_CUS_NAME, " &
                               "COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_id, '') AS P_PO",
                              Nothing, New Object() {"T1.var_id", "=", P1, "AND", "T2.var_venid", "=", P2}, Nothing, Nothing)
            If DT0_1.Rows.Count > 0 Then
                ' The type is set before any lines are added, because Calculate_Master chooses its
                ' columns from C_TYPE's text.
                C_TYPE.SelectedItem = DT0_1(0)("P_TYPE")
                T_VEN.Text = DT0_1(0)("P_CUS")
                T_VEN_NAME.Text = DT0_1(0)("P_CUS_NAME")
                T_CLA.Text = DT0_1(0)("P_CLA")
                T_CLA_NAME.Text = DT0_1(0)("P_CLA_NAME")
                D_DATE.Value = DT0_1(0)("P_DATE")
                ' The due date is derived from the vendor's payment term and the request date
                ' rather than read from the request.
                D_DUE.Value = SysDueDate(DT0_1(0)("P_TERM"), D_DATE.Value.Date)
                T_REF.Text = DT0_1(0)("P_REF")
                T_REM.Text = DT0_1(0)("P_DESC")
                T_CUR.Text = DT0_1(0)("P_CUR")
                T_TERM.Text = DT0_1(0)("P_TERM")
                MyCurrency(2)
                ' The hidden boxes keep the document's discount, VAT and WHT percentages, and the
                ' labels show them, for example "VAT (7%)".
                TXT_HIDE(0).Text = DT0_1(0)("P_DISC_PER")
                TXT_HIDE(1).Text = DT0_1(0)("P_TAX_PER")
                TXT_HIDE(2).Text = DT0_1(0)("P_TAX_PER_1")
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "WHT (" & TXT_HIDE(2).Text.Trim & "%)"
                Dim PRO As String = "AP-PR-PI"
                ' UCase makes the type test case-insensitive; every other type loads through the
                ' inventory procedure code.
                If UCase(DT0_1(0)("P_TYPE")) = "APPLY TO GL ACCOUNT" Then PRO = "AP-PR-GL"
                ' P2 of the procedure gets the request ID wrapped in single quotes, and P3 carries
                ' this form's ID and the vendor joined by a semicolon.
                Dim DT2 As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", PRO, "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim & ";" & P2, "P4", T_CUR.Text.Trim)
                ' Purchase-request lines come from the first result table, while sales-order lines
                ' come from the second.
                ' Item lines fill location, class, unit, quantity to net and FOC; account lines
                ' class, amount, discount and net. Line and Num keep the request line it comes from.
                DT2.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(row)
                                                                       ' Each result row adds a fresh grid row, and its
                                                                       ' index is used straight away to reach the new row's
                                                                       ' cells.
                                                                       Dim DGV_ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.Rows.Add())
                                                                       DGV_ROW.Cells(0).Value = row("P_INVENTID")
                                                                       DGV_ROW.Cells(1).Value = row("P_INVENTNAME")
                                                                       DGV_ROW.Cells(2).Value = row("P_INVENTDESC")
                                                                       ' The GL layout has no location, unit, quantity or
                                                                       ' cost, so the amount goes to column 4 and the net
                                                                       ' to column 7.
                                                                       If PRO = "AP-PR-GL" Then
                                                                           DGV_ROW.Cells(3).Value = row("P_CLA")
                                                                           DGV_ROW.Cells(4).Value = ToDouble(row("P_AMOUNT"))
                                                                           DGV_ROW.Cells(5).Value = ToDouble(row("P_DIS_PER"))
                                                                           DGV_ROW.Cells(6).Value = ToDouble(row("P_DIS_DOL"))
                                                                           DGV_ROW.Cells(7).Value = ToDouble(row("P_AMOUNT")) - ToDouble(row("P_DIS_DOL"))
                                                                       Else
                                                                           DGV_ROW.Cells(3).Value = row("P_LOC")
                                                                           DGV_ROW.Cells(4).Value = row("P_CLA")
                                                                           DGV_ROW.Cells(5).Value = row("P_UOM")
                                                                           DGV_ROW.Cells(6).Value = ToDouble(row("P_QTY"))
                                                                           DGV_ROW.Cells(7).Value = ToDouble(row("P_COST"))
                                                                           DGV_ROW.Cells(8).Value = ToDouble(row("P_AMOUNT"))
                                                                           DGV_ROW.Cells(9).Value = ToDouble(row("P_DIS_PER"))
                                                                           DGV_ROW.Cells(10).Value = ToDouble(row("P_DIS_DOL"))
                                                                           ' Net is computed here as amount minus the discount
                                                                           ' amount, matching what Calculate_Detail would
                                                                           ' store.
                                                                           DGV_ROW.Cells(11).Value = ToDouble(row("P_AMOUNT")) - ToDouble(row("P_DIS_DOL"))
                                                                           DGV_ROW.Cells(12).Value = ToDouble(row("P_FOC"))
                                                                       End If
                                                                       DGV_ROW.Cells("VAT").Value = row("P_VAT") : DGV_ROW.Cells("WHT").Value = row("P_WHT")
                                                                       ' Line and Num hold the request line number and ID
                                                                       ' for each grid row.
                                                                       DGV_ROW.Cells("Line").Value = row("int_poline") : DGV_ROW.Cells("Num").Value = row("var_id")
                                                                   End Sub)
                ' Calculate_Master reads the VAT and WHT boxes as they stand, so Calculate_Tax is
                ' called first.
                Calculate_Tax()
                Calculate_Master()
            End If
        Catch ex As Exception
            ' Any failure in the query, the procedure or the row fill shows one generic load-error
            ' message; rows added before the failure stay in the grid.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.LOAD_DATA_ERROR)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the form from sales order P1. Unlike the purchase-request path, it does not set C_TYPE
    ''' or a vendor, and the due date comes straight from the order.
    ''' </summary>
    Public Sub MyGenerateFromSalesOrder(ByVal P1 As String)
        Try
            Me.DGV.Rows.Clear()
            Dim DT0_1 As DataTable = GetTable("dorvolio_ar_so T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id " &
                                              "LEFT JOIN dorvolio_mt_emp T3 ON T1.var_empid = T3.var_id " &
                                              "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id",
                               "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, " &
                               "COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, " &
                               "COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, " &
                               "COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, " &
                               "COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, " &
                               "COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, " &
                               "COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR",
                              Nothing, New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            ' A missing header skips only the header fields; the line procedure below still runs,
            ' using whatever currency T_CUR already holds.
            If DT0_1.Rows.Count > 0 Then
                T_CLA.Text = DT0_1(0)("P_CLA")
                T_CLA_NAME.Text = DT0_1(0)("P_CLA_NAME")
                D_DATE.Value = DT0_1(0)("P_DATE")
                D_DUE.Value = DT0_1(0)("P_DUE")
                T_REF.Text = DT0_1(0)("P_REF")
                T_REM.Text = DT0_1(0)("P_DESC")
                T_CUR.Text = DT0_1(0)("P_CUR")
                T_TERM.Text = DT0_1(0)("P_TERM")
                MyCurrency(2)
                TXT_HIDE(0).Text = DT0_1(0)("P_DISC_PER")
                TXT_HIDE(1).Text = DT0_1(0)("P_TAX_PER")
                TXT_HIDE(2).Text = DT0_1(0)("P_TAX_PER_1")
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "WHT (" & TXT_HIDE(2).Text.Trim & "%)"
            End If
            ' The procedure is called with the sales-order code; the order ID is quoted as in the
            ' request path, and P3 carries this form's ID alone.
            Dim DT2 As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-SO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
            ' Lines are read from the second result table of the procedure.
            DT2.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(row)
                                                                   Dim DGV_ROW As DataGridViewRow = Me.DGV.Rows(Me.DGV.Rows.Add())
                                                                   DGV_ROW.Cells(0).Value = row("P_INVENTID")
                                                                   DGV_ROW.Cells(1).Value = row("P_INVENTNAME")
                                                                   DGV_ROW.Cells(2).Value = row("P_INVENTDESC")
                                                                   ' Amount and percentage are written both to columns
                                                                   ' 4 and 5 and to columns 8 and 9, so each type's
                                                                   ' column layout finds values where it looks.
                                                                   DGV_ROW.Cells(4).Value = ToDouble(row("P_AMOUNT_FOR"))
                                                                   DGV_ROW.Cells(5).Value = ToDouble(row("P_DIS_PER"))
                                                                   DGV_ROW.Cells(6).Value = ToDouble(row("P_QTY"))
                                                                   DGV_ROW.Cells(7).Value = ToDouble(row("P_COST_FOR"))
                                                                   DGV_ROW.Cells(8).Value = ToDouble(row("P_AMOUNT_FOR"))
                                                                   DGV_ROW.Cells(9).Value = ToDouble(row("P_DIS_PER"))
                                                                   DGV_ROW.Cells(10).Value = ToDouble(row("P_DIS_DOL_FOR"))
                                                                   ' Column 11 receives the loaded amount without
                                                                   ' subtracting the discount; Calculate_Master sums
                                                                   ' columns 8 and 10, so the footer totals are not
                                                                   ' taken from it.
                                                                   DGV_ROW.Cells(11).Value = ToDouble(row("P_AMOUNT_FOR"))
                                                               End Sub)

            ' As in the request path, Calculate_Tax runs before Calculate_Master so the totals
            ' include whatever it puts in the tax boxes.
            Calculate_Tax()
            Calculate_Master()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.LOAD_DATA_ERROR)
        End Try
    End Sub
End Class
