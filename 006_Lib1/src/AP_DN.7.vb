Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AP_DN
    Inherits Form

    ''' <summary>
    ''' Rebuilds the detail table from the grid and saves it under Num. Clearing first means the
    ''' table holds only the current grid lines, all as newly added rows.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        Dim TaxVat As Double = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim TaxWht As Double = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim loai_vat As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Trim(r.Cells(1).Value) Is Nothing AndAlso ToDouble(r.Cells(13).Value, P_DEC_AMT_FOR) <> 0).LastOrDefault
        Dim loai_wht As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Trim(r.Cells(1).Value) Is Nothing AndAlso ToDouble(r.Cells(14).Value, P_DEC_AMT_FOR) <> 0).LastOrDefault
        ' A rate of zero, negative or unreadable counts as 1, so home-currency amounts equal the
        ' foreign ones instead of becoming zero or negative.
        Dim rate As Double = ToDoubleNoRound(T_RATE1.Text.Trim) : If rate <= 0 Then rate = 1
        ' Header discount in home currency, rounded to P_DEC_AMT_FUN: for example 100.00 at rate
        ' 1.35 gives 135.00.
        Dim disc_fun As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
        Dim vat_fun As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
        Dim wht_fun As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
        ' Only these two types add rows. For any other type the table stays empty, and the save
        ' below leaves no stored lines for Num.
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Dim _Max As Integer = DGV.Rows.Cast(Of DataGridViewRow)().Max(Function(r) r.Index)
                ' Only grid rows with column 1 blank and a nonzero column 5 become detail lines.
                DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Trim(r.Cells(1).Value) Is Nothing AndAlso ToDouble(r.Cells(5).Value, P_DEC_QTY_FUN) <> 0).ToList.ForEach(
                    Sub(row)
                        MyAddNewRow()
                        Select Case T_VEN.Text.Trim
                            Case "414"
                                With Grid_Data.CtrlGrid(1, Ds.Tables(0).Rows.Count - 1)
                                    .Cells("descripton").Value = row.Cells(2).Value
                                    .Cells("uom").Value = row.Cells(5).Value
                                    .Cells("inv_code").Selected = True
                                End With
                            Case Else
                                Grid_Data.CtrlGrid(1, Ds.Tables(0).Rows.Count - 1).Cells("inv_code").Selected = True
                        End Select

                        With Ds.Tables(0).Rows(Ds.Tables(0).Rows.Count - 1)
                            Dim disc_per_line As Double = ToDouble(row.Cells(9).Value, P_DEC_PER_SYS)
                            Dim vat_per_line As Double = ToDouble(row.Cells(13).Value, P_DEC_AMT_FOR)
                            Dim wht_per_line As Double = ToDouble(row.Cells(14).Value, P_DEC_AMT_FOR)

                            .Item("var_pur_id") = Num
                            ' The line number follows the grid index, so grid rows that are
                            ' skipped leave gaps in the numbering.
                            .Item("int_linenum") = row.Index + 1
                            .Item("int_mat") = ToDouble(row.Cells(0).Value, FieldWD.Mat_Wid)
                            .Item("int_emp") = ToDouble(row.Cells(1).Value, FieldWD.Emp_Wid)
                            .Item("var_item") = row.Cells(2).Value
                            .Item("var_type") = row.Cells(3).Value
                            .Item("var_unit") = row.Cells(4).Value
                            .Item("var_so") = row.Cells(5).Value
                            .Item("var_interbrand") = row.Cells(6).Value
                            .Item("var_barcode") = row.Cells(7).Value
                            .Item("dou_qty") = ToDouble(row.Cells(8).Value, P_DEC_QTY_FUN)
                            .Item("var_uom") = row.Cells(9).Value
                            .Item("dou_uomqty") = ToDouble(row.Cells(10).Value, P_DEC_QTY_FUN)
                            .Item("dou_stockuomqty") = ToDouble(row.Cells(11).Value, P_DEC_QTY_FUN)
                            .Item("dou_purcostdis") = ToDouble(ToDouble(row.Cells(12).Value, P_DEC_COST_FOR), P_DEC_PK_COST)
                            .Item("dou_purcost") = ToDouble(ToDouble(row.Cells(13).Value, P_DEC_COST_FOR), P_DEC_PK_COST)
                            .Item("dou_puramtdis") = ToDouble(row.Cells(14).Value, P_DEC_AMT_FOR)
                            .Item("dou_puramt") = ToDouble(row.Cells(15).Value, P_DEC_AMT_FOR)
                            .Item("dou_freight") = ToDouble(row.Cells(16).Value, P_DEC_AMT_FOR)
                            .Item("dou_qtyrec") = ToDouble(row.Cells(17).Value, P_DEC_QTY_FUN)
                            .Item("dou_qtyinv") = ToDouble(row.Cells(18).Value, P_DEC_QTY_FUN)
                            .Item("var_pr") = row.Cells(19).Value
                            .Item("var_po") = row.Cells(20).Value
                            .Item("var_lot") = row.Cells(21).Value
                            .Item("def_date") = ToDateTime(row.Cells(22).Value)
                            .Item("dou_disper") = disc_per_line
                            ' Line discount amount is column 15 times the line percent: 200 at 5%
                            ' gives 10.00.
                            .Item("dou_disdol") = ToDouble(row.Cells(15).Value * disc_per_line / 100, P_DEC_AMT_FOR)
                            .Item("dou_fundisdol") = ToDouble(ToDouble(row.Cells(15).Value * disc_per_line / 100, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                            .Item("dou_vatrate") = vat_per_line
                            .Item("dou_ven") = ToDouble(row.Cells(3).Value, P_DEC_AMT_FOR)
                            .Item("dou_funven") = ToDouble(row.Cells(3).Value, P_DEC_AMT_FOR) * rate
                            ' Line net is column 12 minus the discounted column 15, plus column 3.
                            ' With 1000, 200, 5% and 30 this gives 1000 - 190 + 30 = 840.00. The
                            ' VAT and WHT lines below repeat this expression, so all copies must
                            ' change together.
                            .Item("dou_purnet") = ToDouble(row.Cells(12).Value - (row.Cells(15).Value - (row.Cells(15).Value * disc_per_line / 100)) + row.Cells(3).Value, P_DEC_AMT_FOR)
                            .Item("dou_funsub") = ToDouble((row.Cells(12).Value - (row.Cells(15).Value - (row.Cells(15).Value * disc_per_line / 100)) + row.Cells(3).Value) * rate, P_DEC_AMT_FUN)
                            .Item("dou_vatrate") = vat_per_line
                            ' Line VAT is the line net times the line rate: 840 at 10 gives 84.00.
                            .Item("dou_vatval") = ToDouble((row.Cells(12).Value - (row.Cells(15).Value - (row.Cells(15).Value * disc_per_line / 100)) + row.Cells(3).Value) * vat_per_line / 100, P_DEC_AMT_FOR)
                            .Item("dou_funtax") = ToDouble(((row.Cells(12).Value - (row.Cells(15).Value - (row.Cells(15).Value * disc_per_line / 100)) + row.Cells(3).Value) * vat_per_line / 100) * rate, P_DEC_AMT_FUN)
                            .Item("dou_wht") = wht_per_line
                            .Item("dou_whtval") = ToDouble((row.Cells(12).Value - (row.Cells(15).Value - (row.Cells(15).Value * disc_per_line / 100)) + row.Cells(3).Value) * wht_per_line / 100, P_DEC_AMT_FOR)
                            .Item("dou_funtax1") = ToDouble(((row.Cells(12).Value - (row.Cells(15).Value - (row.Cells(15).Value * disc_per_line / 100)) + row.Cells(3).Value) * wht_per_line / 100) * rate, P_DEC_AMT_FUN)
                            .Item("dou_taxdis") = ToDouble(ToDouble(row.Cells(14).Value, P_DEC_AMT_FOR) * vat_per_line / 100, P_DEC_AMT_FOR)
                            .Item("dou_fortaxdis") = ToDouble((ToDouble(row.Cells(14).Value, P_DEC_AMT_FOR) * vat_per_line / 100) * rate, P_DEC_AMT_FUN)
                            .Item("var_der_inv") = row.Cells(23).Value
                            .Item("def_last_date") = ToDateTime(row.Cells(24).Value)
                            .Item("dou_def_qty") = ToDouble(row.Cells(25).Value, P_DEC_QTY_FUN)
                            .Item("var_sogiaohang") = row.Cells(28).Value
                            .Item("var_dongiaoihang") = row.Cells(29).Value
                            .Item("int_so") = row.Cells(30).Value
                            .Item("def_duedate") = row.Cells(31).Value
                            .Item("var_project") = row.Cells(32).Value

                            .Item("dou_FinishedQty") = ToDouble(row.Cells(33).Value, P_DEC_QTY_FUN)
                            .Item("dou_OpenQty") = ToDouble(row.Cells(34).Value, P_DEC_QTY_FUN)
                            .Item("dou_RemainQty") = ToDouble(row.Cells(35).Value, P_DEC_QTY_FUN)
                            .Item("dou_OrderQty") = ToDouble(row.Cells(36).Value, P_DEC_QTY_FUN)
                            .Item("int_type") = row.Cells(37).Value
                        End With
                    End Sub)
            Case "Apply to GL Account"
                Dim _Max As Integer = DGV.Rows.Cast(Of DataGridViewRow)().Max(Function(r) r.Index)
                ' GL lines are taken from every grid row with a nonblank column 0, the account.
                DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Trim(r.Cells(0).Value) <> "").ToList.ForEach(
                    Sub(row)
                        MyAddNewRow()
                        With Ds.Tables(0).Rows(Ds.Tables(0).Rows.Count - 1)
                            Dim disc_per_line As Double = ToDouble(row.Cells(6).Value, P_DEC_PER_SYS)
                            .Item("var_pur_id") = Num
                            .Item("int_gl") = row.Cells(0).Value
                            .Item("var_gl") = row.Cells(1).Value
                            .Item("var_item") = row.Cells(2).Value
                            .Item("dou_netamt") = ToDouble(row.Cells(3).Value, P_DEC_AMT_FOR)
                            .Item("var_itemacc") = row.Cells(4).Value
                            .Item("dou_disper") = disc_per_line
                            .Item("dou_disdol") = ToDouble(row.Cells(3).Value * disc_per_line / 100, P_DEC_AMT_FOR)
                            .Item("dou_fundisdol") = ToDouble(ToDouble(row.Cells(3).Value * disc_per_line / 100, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)

                            ' Net is the amount less its discount: 500 at 5% gives 475.00. It is
                            ' then multiplied by the rate for the home-currency value.
                            .Item("dou_purnet") = ToDouble(row.Cells(3).Value - (row.Cells(3).Value * disc_per_line / 100), P_DEC_AMT_FOR)
                            .Item("dou_funsub") = ToDouble((row.Cells(3).Value - (row.Cells(3).Value * disc_per_line / 100)) * rate, P_DEC_AMT_FUN)
                        End With
                    End Sub)
        End Select
        ' The header discount is added to the last row with a nonzero int_mat, and that row's home
        ' net is recomputed. If no such row exists, the discount is stored on no line.
        If disc_fun <> 0 Then
            Dim row_disc As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow)().Where(Function(row) ToDouble(row.Item("int_mat"), FieldWD.Mat_Wid) <> 0).LastOrDefault
            If Not IsNothing(row_disc) Then
                row_disc.Item("dou_fundisdol") = ToDouble(row_disc.Item("dou_fundisdol") + disc_fun, P_DEC_AMT_FUN)
                row_disc.Item("dou_funnet") = ToDouble(row_disc.Item("dou_funsub") - row_disc.Item("dou_fundisdol"), P_DEC_AMT_FUN)
            End If
        End If
        ' Header VAT is added to the last matching row only. If no row matches, it is stored on no
        ' line.
        If vat_fun <> 0 Then
            Dim row_vat As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow)().Where(Function(row) ToDouble(row.Item("int_mat"), FieldWD.Mat_Wid) <> 0 AndAlso Trim(row.Item("int_linenum")) Is Nothing).LastOrDefault
            If Not IsNothing(row_vat) Then
                row_vat.Item("dou_funtaxdol") = ToDouble(row_vat.Item("dou_funtaxdol") + vat_fun, P_DEC_AMT_FUN)
            End If
        End If
        If wht_fun <> 0 Then
            Dim row_wht As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow)().Where(Function(row) ToDouble(row.Item("int_mat"), FieldWD.Mat_Wid) <> 0 AndAlso Trim(row.Item("int_linenum")) Is Nothing).LastOrDefault
            If Not IsNothing(row_wht) Then
                row_wht.Item("dou_funtaxdol1") = ToDouble(row_wht.Item("dou_funtaxdol1") + wht_fun, P_DEC_AMT_FUN)
            End If
        End If
        ' The existing lines must be deleted before Update runs, because every row in the table is
        ' new and Update inserts all of them.
        DeleteTable("dorvolio_ap_dn_det", "var_id", "=", Num)
        ' The builder creates the insert, update and delete commands for Da(0) from its select
        ' command, so it must exist before Update.
        Dim cb As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Loads the note and refreshes the screen only when var_id exists. Otherwise the screen is
    ''' left unchanged.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("dorvolio_ap_dn", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) = True Then
            ' P3 passes the note id and UID joined by ";".
            Dim se As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AP-DN", "P2", Type, "P3", Num & ";" & UID)
            se.Tables(0).Rows.Cast(Of DataRow)().ToList.ForEach(Sub(row)
                                                                End Sub)
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            ' The hidden fields hold the header percents: 0 for discount, 1 for VAT and 2 for WHT.
            ' Calculate_Tax reads 1 and 2.
            L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
            L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
            L_WHT.Text = "WHT (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"
            ' The paid amount must be set before Calculate_Master, because the balance there is
            ' taken from T_PAID.
            Dim op As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AP-DN", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(op, P_DEC_AMT_FOR)
            MyCurrency(3)
            MyStatus()
            Calculate_Master()
            MyAttachFile("AP_DN\" & Num, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the procedure reports a use of the note, which blocks the change or
    ''' delete. An empty result returns False. DEL = 1 chooses the delete message.
    ''' </summary>
    Public Function MyEditVendor(Optional DEL As Integer = 0) As Boolean
        Dim usedIn As String = GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", "P1", "AP-DN", "P2", T_ID.Text.Trim, "P3", T_VEN.Text.Trim, "P4", DEL)
        If usedIn <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & usedIn, vbExclamation + vbOKOnly, AppMsg)
            Else
                MsgBox("You cannot change vendor because used in:" & vbNewLine & usedIn, vbExclamation + vbOKOnly, AppMsg)
            End If
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Every action is disabled first, so only the ones listed for the status are enabled. A status
    ''' other than OPEN or POSTED leaves them all disabled. The match ignores case.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_T, M_PUR, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PUR, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH)
                ' M_ACTION_1.Tag, not its caption, carries the action to run.
                M_ACTION_1.Text = "Post" : M_ACTION_1.Tag = "POST"
            Case "POSTED"
                EnableCtrl(True, M_T, M_PUR, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost" : M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    ''' <summary>
    ''' The list has one or two items. The first row of table 0 is added only if that table has
    ''' rows. The second item is always added: the first value of table 1, or 0 when table 1 is
    ''' empty.
    ''' </summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim ls As New List(Of Object)
        Dim kq As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "AP-IN", "P2", T_VEN.Text.Trim, "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
        If kq.Tables(0).Rows.Count > 0 Then ls.Add(kq.Tables(0).AsEnumerable(0))
        If kq.Tables(1).Rows.Count > 0 Then ls.Add(kq.Tables(1).AsEnumerable(0).Item(0)) Else ls.Add(0)
        Return ls
    End Function
    ''' <summary>
    ''' Recomputes one edited grid row and then the totals. The new-row placeholder is skipped.
    ''' </summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim RMaster As DataGridViewRow = DGV.Rows(RowInd)
        If Not RMaster.IsNewRow Then
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory"
                    Dim Qty As Double = ToDouble(RMaster.Cells(6).Value, P_DEC_QTY_FUN)
                    Dim cost As Double = ToDouble(RMaster.Cells(7).Value, P_DEC_COST_FOR)
                    ' Amount is quantity times cost: 4 × 12.50 = 50.00.
                    Dim amt As Double = ToDouble(Qty * cost, P_DEC_AMT_FOR)
                    ' When the amount column is edited, cost is worked back from it: 50.00 / 4 =
                    ' 12.50.
                    If ColInd = 8 Then
                        RMaster.Cells(7).Value = ToDouble(ToDouble(RMaster.Cells(8).Value, P_DEC_AMT_FOR) / Qty, P_DEC_COST_FOR)
                        amt = ToDouble(RMaster.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        RMaster.Cells(8).Value = amt
                    End If
                    Dim disc_dol As Double = 0
                    ' A zero amount forces the discount to 0 and avoids dividing by zero when the
                    ' percent is worked back.
                    If amt <> 0 Then
                        ' An edited discount amount sets the percent: 5.00 on 50.00 gives 10%.
                        ' Otherwise the percent sets the amount.
                        If ColInd = 10 Then
                            RMaster.Cells(9).Value = ToDouble(ToDouble(RMaster.Cells(10).Value, P_DEC_AMT_FOR) * 100 / amt, P_DEC_PER_SYS)
                            disc_dol = ToDouble(RMaster.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            disc_dol = ToDouble(ToDouble(RMaster.Cells(9).Value, P_DEC_PER_SYS) / 100 * amt, P_DEC_AMT_FOR)
                            RMaster.Cells(10).Value = disc_dol
                        End If
                    Else
                        RMaster.Cells(10).Value = 0
                    End If
                    RMaster.Cells(11).Value = ToDouble(amt - disc_dol, P_DEC_AMT_FOR)
                ' Column 8 is taken directly as the base here. disc stays 0, so the net is the
                ' base less the discount.
                Case "Additional Costing"
                    Dim net As Double = ToDouble(RMaster.Cells(8).Value, P_DEC_AMT_FOR)
                    Dim disc_dol As Double = 0
                    Dim disc As Double = 0
                    If net <> 0 Then
                        If ColInd = 10 Then
                            RMaster.Cells(9).Value = ToDouble(ToDouble(RMaster.Cells(10).Value, P_DEC_AMT_FOR) * 100 / net, P_DEC_PER_SYS)
                            disc_dol = ToDouble(RMaster.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            disc_dol = ToDouble(ToDouble(RMaster.Cells(9).Value, P_DEC_PER_SYS) / 100 * net, P_DEC_AMT_FOR)
                            RMaster.Cells(10).Value = disc_dol
                        End If
                    Else
                        RMaster.Cells(10).Value = 0
                    End If
                    RMaster.Cells(11).Value = ToDouble(net - disc_dol + disc, P_DEC_AMT_FOR)
                ' GL layout: column 4 is the base, 5 the percent, 6 the discount amount and 7 the
                ' net.
                Case "Apply to GL Account"
                    Dim Quantity As Double = ToDouble(RMaster.Cells(4).Value, P_DEC_AMT_FOR)
                    Dim disc_dol As Double = 0
                    Dim disc As Double = 0
                    If Quantity <> 0 Then
                        If ColInd = 6 Then
                            RMaster.Cells(5).Value = ToDouble(ToDouble(RMaster.Cells(6).Value, P_DEC_AMT_FOR) * 100 / Quantity, P_DEC_PER_SYS)
                            disc_dol = ToDouble(RMaster.Cells(6).Value, P_DEC_AMT_FOR)
                        Else
                            disc_dol = ToDouble(ToDouble(RMaster.Cells(5).Value, P_DEC_PER_SYS) / 100 * Quantity, P_DEC_AMT_FOR)
                            RMaster.Cells(6).Value = disc_dol
                        End If
                    Else
                        RMaster.Cells(6).Value = 0
                    End If
                    RMaster.Cells(7).Value = ToDouble(Quantity - disc_dol + disc, P_DEC_AMT_FOR)
            End Select
            Calculate_Master()
        End If
    End Sub
    ''' <summary>
    ''' Applies DisPer to every row with a blank column 1 and a nonzero column 3. Only "By Line
    ''' Amount" changes rows. Any other Type leaves them as they are.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, Optional ByVal DisDol As Double = 0)
        Dim _MapCha As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Trim(row.Cells(1).Value) Is Nothing AndAlso ToDouble(row.Cells(3).Value, P_DEC_AMT_FOR) <> 0).ToList
        _MapCha.ForEach(Sub(MasterRow)
                            Select Case Type
                                Case "By Line Amount"
                                    Dim amt As Double = ToDouble(MasterRow.Cells(14).Value, P_DEC_AMT_FOR)
                                    Dim disc_dol As Double = 0, tax As Double = 0

                                    If amt <> 0 Then
                                        MasterRow.Cells(16).Value = DisPer
                                        ' Discount is column 14 times the percent: 300 at 5% gives
                                        ' 15.00, and column 18 becomes 285.00.
                                        MasterRow.Cells(17).Value = ToDouble(amt * MasterRow.Cells(16).Value / 100, P_DEC_AMT_FOR)
                                        disc_dol = ToDouble(MasterRow.Cells(17).Value, P_DEC_AMT_FOR)
                                    Else
                                        MasterRow.Cells(17).Value = 0
                                    End If

                                    MasterRow.Cells(18).Value = ToDouble(amt - disc_dol + tax, P_DEC_AMT_FOR)
                            End Select
                        End Sub)
    End Sub
    ''' <summary>
    ''' tong stays 0, so T_DISC shows 0 and the net is subtotal + VAT - WHT. For example 1000 + 100
    ''' - 30 = 1070.00.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim tong As Double = 0, tong_tien As Double = 0
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory", "Additional Costing"
                DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Trim(row.Cells(1).Value) Is Nothing).ToList.ForEach(Sub(r)
                                                                                                                                 tong_tien += ToDouble(r.Cells(12).Value, P_DEC_AMT_FOR)
                                                                                                                             End Sub)
            Case "Apply to GL Account"
                DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Trim(row.Cells(0).Value) <> "").ToList.ForEach(Sub(r)
                                                                                                                           tong_tien += ToDouble(r.Cells(3).Value, P_DEC_AMT_FOR)
                                                                                                                       End Sub)
        End Select
        T_SUB.T_1.Text = ToDoubleFormat(tong_tien, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(tong, P_DEC_AMT_FOR)
        ' VAT and WHT are rewritten in the standard format so they parse the same way in the net
        ' below.
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim _Net As Double = ToDouble(tong_tien - tong + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) - ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' The rate is used as entered, with no fallback to 1. A rate of 0 gives a home total of 0:
        ' 1070 at 1.35 gives 1444.50.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(_Net * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(_Net, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' Balance is net less paid: 1070.00 - 500.00 = 570.00.
        T_BAL.T_1.Text = ToDoubleFormat(_Net - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

    End Sub
    ''' <summary>
    ''' Tax_Bf_Disc selects which line columns form the tax base. The sums are then scaled by the
    ''' header percents in TXT_HIDE(1) and TXT_HIDE(2).
    ''' </summary>
    Public Sub Calculate_Tax()
        Dim _MapVat As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Trim(r.Cells(1).Value) Is Nothing AndAlso ToDouble(r.Cells(13).Value, P_DEC_AMT_FOR) <> 0 AndAlso Trim(r.Cells(1).Value) Is Nothing).ToList
        Dim _MapWht As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Trim(r.Cells(1).Value) Is Nothing AndAlso ToDouble(r.Cells(14).Value, P_DEC_AMT_FOR) <> 0 AndAlso Trim(r.Cells(1).Value) Is Nothing).ToList

        Dim tong_tax_vat As Double = 0, tong_tax_wht As Double = 0
        If Tax_Bf_Disc = True Then
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory", "Additional Costing"
                    _MapVat.ForEach(Sub(row) tong_tax_vat += ToDouble(ToDouble(row.Cells(12).Value, P_DEC_AMT_FOR) * ToDouble(row.Cells(13).Value, P_DEC_AMT_FOR) / 100, P_DEC_AMT_FOR))
                    _MapWht.ForEach(Sub(row) tong_tax_wht += ToDouble(ToDouble(row.Cells(12).Value, P_DEC_AMT_FOR) * ToDouble(row.Cells(14).Value, P_DEC_AMT_FOR) / 100, P_DEC_AMT_FOR))
                Case "Apply to GL Account"
                    _MapVat.ForEach(Sub(row) tong_tax_vat += ToDouble(ToDouble(row.Cells(3).Value, P_DEC_AMT_FOR) * ToDouble(row.Cells(4).Value, P_DEC_AMT_FOR) / 100, P_DEC_AMT_FOR))
                    _MapWht.ForEach(Sub(row) tong_tax_wht += ToDouble(ToDouble(row.Cells(3).Value, P_DEC_AMT_FOR) * ToDouble(row.Cells(5).Value, P_DEC_AMT_FOR) / 100, P_DEC_AMT_FOR))
            End Select
        Else
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory", "Additional Costing"
                    _MapVat.ForEach(Sub(row)
                                        Dim tax_line As Double = ToDouble(row.Cells(13).Value, P_DEC_AMT_FOR)
                                        If tax_line <> 0 Then
                                            tong_tax_vat += ToDouble(ToDouble(row.Cells(12).Value, P_DEC_AMT_FOR) * row.Cells(9).Value / 100, P_DEC_AMT_FOR)
                                        End If
                                    End Sub)
                    _MapWht.ForEach(Sub(row)
                                        Dim tax_line As Double = ToDouble(row.Cells(13).Value, P_DEC_AMT_FOR)
                                        If tax_line <> 0 Then
                                            tong_tax_wht += ToDouble(ToDouble(row.Cells(12).Value, P_DEC_AMT_FOR) * row.Cells(9).Value / 100, P_DEC_AMT_FOR)
                                        End If
                                    End Sub)
                Case "Apply to GL Account"
                    _MapVat.ForEach(Sub(row)
                                        Dim tax_line As Double = ToDouble(row.Cells(4).Value, P_DEC_AMT_FOR)
                                        If tax_line <> 0 Then
                                            tong_tax_vat += ToDouble(ToDouble(row.Cells(3).Value, P_DEC_AMT_FOR) * row.Cells(5).Value / 100, P_DEC_AMT_FOR)
                                        End If
                                    End Sub)
                    _MapWht.ForEach(Sub(row)
                                        Dim tax_line As Double = ToDouble(row.Cells(5).Value, P_DEC_AMT_FOR)
                                        If tax_line <> 0 Then
                                            tong_tax_wht += ToDouble(row.Cells(3).Value * row.Cells(7).Value / 100, P_DEC_AMT_FOR)
                                        End If
                                    End Sub)
            End Select
        End If

        ' The line sum times the header percent: a sum of 200 at 10 gives 20.00.
        Dim tax_vat As Double = ToDouble(tong_tax_vat * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        Dim tax_wht As Double = ToDouble(tong_tax_wht * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(tax_vat, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(tax_wht, P_DEC_AMT_FOR)
        ' Must run last, because Calculate_Master reads the T_VAT and T_WHT just written.
        Calculate_Master()
    End Sub

End Class
