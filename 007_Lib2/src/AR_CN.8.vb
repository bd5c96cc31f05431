Imports CustomClass.CustomModule
Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    Public Sub Insert_Detail(ByVal Num As String)
        ' The table is cleared first so that only the lines now in the grid are written. Rows
        ' removed from the grid therefore disappear on save.
        Ds.Tables(0).Rows.Clear()
        Dim Var_Vat As Double = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim Var_Wht As Double = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim MaxRow As DataGridViewRow = (From DR As DataGridViewRow In DGV.Rows Where Not DR.IsNewRow).LastOrDefault
        Dim MaxRowTax As DataGridViewRow = (From DR As DataGridViewRow In DGV.Rows Where Not DR.IsNewRow AndAlso ToBol(DR.Cells(DGV_Tax.Index).Value) = 0).LastOrDefault
        ' A zero, negative or blank rate is treated as 1, so home-currency amounts equal the
        ' foreign amounts instead of collapsing to zero.
        Dim Var_Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        Dim M_Disc_fun As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Var_Rate, P_DEC_AMT_FUN)
        Dim M_Vat_fun As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Var_Rate, P_DEC_AMT_FUN)
        Dim M_Wht_fun As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Var_Rate, P_DEC_AMT_FUN)

        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Dim Var_Item As String
                Dim Var_Offset As String
                Dim Var_Num_Offset As String
                Dim Var_Whs As String
                Dim Var_Uom As String
                Dim Var_Tax As String
                Dim M_Disc As Double
                Dim M_Qty As Double
                Dim M_Pri As Double
                Dim M_Vat As Double
                Dim M_Sub As Double
                Dim M_Total As Double
                Dim M_Total_Fun As Double
                Dim M_Cost As Double

                ' MaxOff is the highest value in the first grid column. Only rows whose offset
                ' flag is 1 store it, and all others store 0.
                Dim MaxOff As Integer = Aggregate DR As DataGridViewRow In DGV.Rows Into Max(ToInt(DR.Cells(0).Value))
                Call (From DR As DataGridViewRow In DGV.Rows Where Not DR.IsNewRow).ToList.ForEach(
                    Sub(Row As DataGridViewRow)
                        M_Qty = ToDouble(Row.Cells(DGV_Qty.Index).Value, P_DEC_QTY_FOR)
                        M_Pri = ToDouble(Row.Cells(DGV_Price.Index).Value, P_DEC_COST_FOR)
                        M_Sub = ToDouble(M_Qty * M_Pri, P_DEC_AMT_FOR)
                        ' A Tag of 1 on the amount cell means the user typed the amount, so the
                        ' price is derived from it. For example, an amount of 100.00 with quantity
                        ' 3 gives a price of 33.33 when cost decimals are 2.
                        If Val(Row.Cells(DGV_Amt.Index).Tag) = 1 Then
                            Row.Cells(DGV_Price.Index).Value = ToDouble(ToDouble(Row.Cells(DGV_Amt.Index).Value, P_DEC_AMT_FOR) / M_Qty, P_DEC_COST_FOR)
                            M_Sub = ToDouble(Row.Cells(DGV_Amt.Index).Value, P_DEC_AMT_FOR)
                        Else
                            Row.Cells(DGV_Amt.Index).Value = M_Sub
                        End If
                        M_Disc = 0
                        ' On a zero subtotal the discount is forced to 0, and the percent is left
                        ' unchanged, so nothing is divided by zero.
                        If M_Sub <> 0 Then
                            ' A Tag of 1 on the discount cell means the amount was typed and the
                            ' percent is derived from it: 15.00 on a subtotal of 200.00 gives 7.5.
                            ' Otherwise the percent drives the amount: 10 percent of 250.00 gives
                            ' 25.00.
                            If Val(Row.Cells(DGV_Disc.Index).Tag) = 1 Then
                                Row.Cells(DGV_Dper.Index).Value = ToDouble(ToDouble(Row.Cells(DGV_Disc.Index).Value, P_DEC_AMT_FOR) * 100 / M_Sub, P_DEC_PER_SYS)
                                M_Disc = ToDouble(Row.Cells(DGV_Disc.Index).Value, P_DEC_AMT_FOR)
                            Else
                                M_Disc = ToDouble(ToDouble(Row.Cells(DGV_Dper.Index).Value, P_DEC_PER_SYS) / 100 * M_Sub, P_DEC_AMT_FOR)
                                Row.Cells(DGV_Disc.Index).Value = M_Disc
                            End If
                        Else
                            Row.Cells(DGV_Disc.Index).Value = 0
                        End If
                        M_Vat = 0
                        M_Total = ToDouble(M_Sub - M_Disc, P_DEC_AMT_FOR)
                        Row.Cells(DGV_Amt_Incld.Index).Value = M_Total
                        Var_Item = TXT_HIDE(0).Text.Trim
                        Var_Offset = Row.Cells(DGV_Offset.Index).Value
                        Var_Num_Offset = Row.Cells(DGV_Num_Of.Index).Value
                        Var_Whs = Row.Cells(DGV_Whs.Index).Value
                        Var_Uom = Row.Cells(DGV_Uom.Index).Value
                        Var_Tax = TXT_HIDE(2).Text.Trim
                        ' When the offset flag is 0, no offset reference is stored, even if the
                        ' grid cell still holds one.
                        If Val(Var_Offset) = 0 Then
                            Var_Num_Offset = ""
                        End If
                        Dim M_Disc_Dol As Double = ToDouble(M_Disc * Var_Rate, P_DEC_AMT_FUN)
                        Dim M_Sub_Fun As Double = ToDouble(M_Sub * Var_Rate, P_DEC_AMT_FUN)
                        M_Total_Fun = ToDouble(M_Total * Var_Rate, P_DEC_AMT_FUN)
                        Dim Var_Tax_Rate As Double = ToDouble(Var_Tax, P_DEC_PER_SYS)
                        ' With M_Vat always 0 here, this is the line total times the rate in
                        ' TXT_HIDE(2), in home currency. A total of 200.00 at 5 percent and a rate
                        ' of 1.5 gives 15.00.
                        Dim VAT_Fun As Double = ToDouble((M_Total - M_Vat) * Var_Tax_Rate / 100 * Var_Rate, P_DEC_AMT_FUN)
                        Row.Cells(DGV_Amt_In_Fun.Index).Value = M_Total_Fun
                        Row.Cells(DGV_VAT_Disc_Dol.Index).Value = M_Disc_Dol
                        Row.Cells(DGV_VAT_Pst_Dol.Index).Value = VAT_Fun
                        ' Cost is looked up at today's date, not the document date, so saving
                        ' again later can store a different cost.
                        M_Cost = DefUomCost(Var_Item, Var_Uom, Var_Whs, Today.Date, Var_Rate)
                        Ds.Tables(0).Rows.Add(Num, Var_Num_Offset, Row.Cells(0).Value, Var_Whs, Var_Item, Row.Cells(DGV_Desc.Index).Value, Row.Cells(DGV_Uom.Index).Value, Row.Cells(DGV_Qty.Index).Value,
                                              Row.Cells(DGV_Price.Index).Value, M_Sub, Row.Cells(DGV_Dper.Index).Value, M_Disc, M_Total, M_Vat, M_Total, M_Total, 1, 0, 0, 0, Row.Cells(DGV_Note.Index).Value, 0, 0,
                                              Var_Offset, IIf(Val(Var_Offset) = 1, MaxOff, 0), 0, 0, M_Sub_Fun, M_Disc_Dol, M_Total_Fun, M_Total_Fun, 1, M_Total_Fun, M_Total_Fun, 0, 0, 0, 0, "", M_Cost, 0, 0, 0, 0,
                                              Var_Tax, VAT_Fun)
                    End Sub)
            Case "Apply to GL Account"
                Dim Var_Offset As String
                Dim Var_Num_Offset As String
                Dim Var_Tax As String
                Dim M_Sub As Double
                Dim M_Disc As Double

                Dim MaxOff As Integer = Aggregate DR As DataGridViewRow In DGV.Rows Into Max(ToInt(DR.Cells(0).Value))
                Call (From DR As DataGridViewRow In DGV.Rows Where Not DR.IsNewRow).ToList.ForEach(
                    Sub(Row As DataGridViewRow)
                        M_Sub = ToDouble(Row.Cells(DGV_Am_Local.Index).Value, P_DEC_AMT_FOR)
                        M_Disc = 0
                        If M_Sub <> 0 Then
                            If Val(Row.Cells(DGV_Dp_Sub.Index).Tag) = 1 Then
                                Row.Cells(DGV_Dp_Per.Index).Value = ToDouble(ToDouble(Row.Cells(DGV_Dp_Sub.Index).Value, P_DEC_AMT_FOR) * 100 / M_Sub, P_DEC_PER_SYS)
                                M_Disc = ToDouble(Row.Cells(DGV_Dp_Sub.Index).Value, P_DEC_AMT_FOR)
                            Else
                                M_Disc = ToDouble(ToDouble(Row.Cells(DGV_Dp_Per.Index).Value, P_DEC_PER_SYS) / 100 * M_Sub, P_DEC_AMT_FOR)
                                Row.Cells(DGV_Dp_Sub.Index).Value = M_Disc
                            End If
                        Else
                            Row.Cells(DGV_Dp_Sub.Index).Value = 0
                        End If
                        Dim M_Var As Double = 0
                        Row.Cells(DGV_Amt_Ar_Local.Index).Value = ToDouble(M_Sub - M_Disc + M_Var, P_DEC_AMT_FOR)
                        Var_Offset = Row.Cells(DGV_AAR_Offset.Index).Value
                        Var_Num_Offset = Row.Cells(DGV_AAR_Num_Of.Index).Value
                        Var_Tax = TXT_HIDE(2).Text.Trim
                        If Val(Var_Offset) = 0 Then
                            Var_Num_Offset = ""
                        End If

                        ' The stored line total is the amount before discount. The discount is
                        ' kept in its own column, and the net goes only to the grid.
                        Dim M_Total As Double = ToDouble(Row.Cells(DGV_Am_Local.Index).Value, P_DEC_AMT_FOR)
                        Dim M_Disc_Dol As Double = ToDouble(M_Disc * Var_Rate, P_DEC_AMT_FUN)
                        Dim M_Sub_Fun As Double = ToDouble(M_Sub * Var_Rate, P_DEC_AMT_FUN)
                        Dim M_Total_Fun As Double = ToDouble(M_Total * Var_Rate, P_DEC_AMT_FUN)
                        Dim Var_Tax_Rate As Double = ToDouble(Var_Tax, P_DEC_PER_SYS)
                        Dim VAT_Fun As Double = ToDouble((M_Total - M_Var) * Var_Tax_Rate / 100 * Var_Rate, P_DEC_AMT_FUN)
                        Row.Cells(DGV_Amt_ln_Fun.Index).Value = M_Total_Fun
                        Row.Cells(DGV_VAT_Dis_Dol_A.Index).Value = M_Disc_Dol
                        Row.Cells(DGV_VAT_Post_Dol_A.Index).Value = VAT_Fun
                        Ds.Tables(0).Rows.Add(Num, Var_Num_Offset, Row.Cells(0).Value, "", "", Row.Cells(DGV_Acc_Desc.Index).Value, "", "", "", 0, "", M_Sub, Row.Cells(DGV_Note2.Index).Value, M_Disc, M_Total,
                                              0, 1, 0, 0, 0, Row.Cells(DGV_Note.Index).Value, 0, 0, Var_Offset, IIf(Val(Var_Offset) = 1, MaxOff, 0),
                                              0, 0, M_Sub_Fun, M_Disc_Dol, M_Total_Fun, M_Total_Fun, 1, M_Total_Fun, M_Total_Fun, 0, 0, 0, 0, Row.Cells(DGV_AAR_Acc_Code.Index).Value, M_Var, 0, 0, 0, 0,
                                              Var_Tax, VAT_Fun)
                    End Sub)
        End Select
        ' The header discount, converted to home currency, goes onto the last rebuilt row on top
        ' of that row's own discount, and that row's home net is then recomputed. With a rate of 2
        ' and a header discount of 10.00, the last row's dou_fundisdol grows by 20.00.
        If M_Disc_fun <> 0 Then
            Dim Row As DataRow = (From DR As DataRow In Ds.Tables(0).Rows).LastOrDefault
            If Not IsNothing(Row) Then
                Row.Item("dou_fundisdol") = ToDouble(Row.Item("dou_fundisdol") + M_Disc_fun, P_DEC_AMT_FUN)
                Row.Item("dou_funnet") = ToDouble(Row.Item("dou_funsub") - Row.Item("dou_fundisdol"), P_DEC_AMT_FUN)
            End If
        End If
        ' The header VAT and ST amounts in home currency are each placed on one row, not spread
        ' across lines.
        If M_Vat_fun <> 0 Then
            Dim Row As DataRow = (From DR As DataRow In Ds.Tables(0).Rows Where Not IsNothing(DR.Item("var_taxid"))).LastOrDefault
            If Not IsNothing(Row) Then Row.Item("dou_funtaxdol") = ToDouble(Row.Item("dou_funtaxdol") + M_Vat_fun, P_DEC_AMT_FUN)
        End If
        If M_Wht_fun <> 0 Then
            Dim Row As DataRow = (From DR As DataRow In Ds.Tables(0).Rows Where Not IsNothing(DR.Item("var_taxid"))).LastOrDefault
            If Not IsNothing(Row) Then Row.Item("dou_funtaxdol1") = ToDouble(Row.Item("dou_funtaxdol1") + M_Wht_fun, P_DEC_AMT_FUN)
        End If
        ' Existing detail rows for this note are deleted before the adapter runs, because every
        ' rebuilt row is in the Added state and is written as an insert. Without the delete, each
        ' save would duplicate the lines.
        DeleteTable("dorvolio_ar_cn_det", "var_id", "=", Num)
        Dim MyBui As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Nothing is loaded unless a header with this id exists. In that case the grid and the boxes
    ''' stay as they were.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("dorvolio_ar_cn", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Dim DSD As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AR-CN", "P2", Type, "P3", Num)
            DSD.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(Row As DataRow)
                    Select Case C_TYPE.Text.Trim
                        Case "General Item Sale"
                            Dim Var_Num As String
                            Dim M_Qty As Double
                            Dim M_Total As Double
                            Dim M_Sub As Double
                            Dim M_Total_Fun As Double
                            Dim M_Sub_Fun As Double
                            Dim M_Disc_fun As Double
                            Dim M_Vat_fun As Double
                            Dim M_Wht_fun As Double
                            M_Qty = ToDouble(Row.Item("dou_qty"), P_DEC_QTY_FOR)
                            M_Total = ToDouble(Row.Item("dou_amtfor"), P_DEC_AMT_FOR)
                            M_Sub = ToDouble(Row.Item("dou_totalfor"), P_DEC_AMT_FOR)
                            M_Total_Fun = ToDouble(Row.Item("dou_amtfun"), P_DEC_AMT_FUN)
                            M_Sub_Fun = ToDouble(Row.Item("dou_totalfun"), P_DEC_AMT_FUN)
                            M_Disc_fun = ToDouble(Row.Item("dou_fundisdol"), P_DEC_AMT_FUN)
                            M_Vat_fun = ToDouble(Row.Item("dou_funtaxdol"), P_DEC_AMT_FUN)
                            M_Wht_fun = ToDouble(Row.Item("dou_funtaxdol1"), P_DEC_AMT_FUN)
                            ' The principal number is shown only when the item offset flag is 1.
                            Var_Num = IIf(ToInt(Row.Item("int_item_off")) = 1, Row.Item("int_principal"), "")
                            DGV.Rows.Add(Row.Item("int_id"), Var_Num, Row.Item("int_bin"), Row.Item("var_barcode"), Row.Item("txt_desc"), Row.Item("var_uom"), M_Qty, Row.Item("dou_disamtfor"),
                                         M_Sub, Row.Item("dou_disper"), Row.Item("dou_distaxfor"), M_Total, Row.Item("dou_taxforamt"), M_Total, M_Total_Fun, M_Sub_Fun, M_Disc_fun, M_Vat_fun, M_Wht_fun,
                                         Row.Item("txt_note"), ToBol(Row.Item("var_taxid")), ToInt(Row.Item("int_out_stock")), ToInt(Row.Item("int_item_off")))
                        Case "Apply to GL Account"
                            Dim Var_Num As String
                            Dim M_Dis As Double
                            Dim M_Total As Double
                            Dim M_Sub As Double
                            Dim M_Total_Fun As Double
                            Dim M_Sub_Fun As Double
                            Dim M_Disc_fun As Double
                            Dim M_Vat_fun As Double
                            Dim M_Wht_fun As Double
                            M_Total = ToDouble(Row.Item("dou_amtfor"), P_DEC_AMT_FOR)
                            M_Sub = ToDouble(Row.Item("dou_totalfor"), P_DEC_AMT_FOR)
                            M_Total_Fun = ToDouble(Row.Item("dou_amtfun"), P_DEC_AMT_FUN)
                            M_Sub_Fun = ToDouble(Row.Item("dou_totalfun"), P_DEC_AMT_FUN)
                            M_Disc_fun = ToDouble(Row.Item("dou_fundisdol"), P_DEC_AMT_FUN)
                            M_Vat_fun = ToDouble(Row.Item("dou_funtaxdol"), P_DEC_AMT_FUN)
                            M_Wht_fun = ToDouble(Row.Item("dou_funtaxdol1"), P_DEC_AMT_FUN)
                            Var_Num = IIf(ToInt(Row.Item("int_item_off")) = 1, Row.Item("int_principal"), "")
                            DGV.Rows.Add(Row.Item("int_id"), Var_Num, Row.Item("txt_desc"), Row.Item("var_acc_code"), Row.Item("var_acc_name"), M_Sub, Row.Item("txt_note"), Row.Item("dou_disamtfor"),
                                         M_Dis, M_Total, M_Total, M_Total_Fun, M_Sub_Fun, M_Disc_fun, M_Vat_fun, M_Wht_fun, ToBol(Row.Item("var_taxid")), ToInt(Row.Item("int_item_off")))
                    End Select
                End Sub)
            T_SA.Text = ""
            ' Only the first cell of the second result table is used, and T_SA stays empty when
            ' that table has no rows.
            If DSD.Tables(1).Rows.Count > 0 Then T_SA.Text = DSD.Tables(1)(0)(0)
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
            L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
            L_WHT.Text = "ST (" & TXT_HIDE(2).Text.Trim & "%)"
            ' The paid amount must be set before Calculate_Master runs, because the balance is the
            ' total less this box.
            Dim M_Paid As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-CN", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(M_Paid, P_DEC_AMT_FOR)
            ' MyStatus runs after the status label is loaded, so the menus match the loaded
            ' record.
            MyCurrency(3) : MyStatus() : Calculate_Master()
            MyAttachFile("AR_CN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub
    ''' <summary>
    ''' Every menu item is disabled first, so any status other than OPEN or POSTED leaves all of
    ''' them disabled.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_T, M_PUR, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PUR, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH)
                ' The Tag, not the caption, tells the action handler whether to post or to
                ' re-post.
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                ' A posted note can no longer be saved or deleted. It gains the view and
                ' second-action items instead.
                EnableCtrl(True, M_T, M_PUR, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    ''' <summary>
    ''' Returns True when the change is blocked, meaning the server returned a non-empty list of
    ''' documents that use this one. Callers must stop on True. DEL = 1 selects the delete message
    ''' instead of the customer-change message.
    ''' </summary>
    Public Function MyEditVendor(Optional ByVal DEL As Integer = 0) As Boolean
        Dim Result As String = GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", "P1", "AR-CN", "P2", T_ID.Text.Trim, "P3", T_CUS.Text.Trim, "P4", DEL)
        If Result <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & Result, vbExclamation, AppMsg)
            Else
                MsgBox("You cannot change customer because document it used in:" & vbNewLine & Result, vbExclamation, AppMsg)
            End If
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The list holds the first UOM row only when one exists, followed by the price, which defaults
    ''' to 0. With no UOM row the list has one item and the price is at index 0, not 1.
    ''' </summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim Results As New List(Of Object)
        Dim DT As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "AR-IN", "P2", T_CUS.Text.Trim, "P3", P3, "P4", P4, "P5", T_PRI_COD.Text.Trim, "P6", T_CUR.Text.Trim)
        If DT.Tables(0).Rows.Count > 0 Then Results.Add(DT.Tables(0)(0))
        If DT.Tables(1).Rows.Count > 0 Then
            Results.Add(DT.Tables(1)(0)(0))
        Else
            Results.Add(0)
        End If
        Return Results
    End Function
    ''' <summary>
    ''' Column indices are fixed. For item lines they are qty 6, price 7, amount 8, discount percent
    ''' 9, discount 10 and net 11. For GL lines they are amount 4, percent 5, discount 6 and net 7.
    ''' ColInd is the column the user edited, and it decides which value is derived from which.
    ''' </summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim DGVR As DataGridViewRow = DGV.Rows(RowInd)
        If Not DGVR.IsNewRow Then
            Dim M_Qty As Double
            Dim M_Price As Double
            Dim M_Sub As Double
            Dim M_Disp As Double
            Dim M_Disc As Double
            Dim M_Total As Double
            Dim M_Var As Double
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    M_Qty = ToDouble(DGVR.Cells(6).Value, P_DEC_QTY_FOR)
                    M_Price = ToDouble(DGVR.Cells(7).Value, P_DEC_COST_FOR)
                    M_Sub = ToDouble(M_Qty * M_Price, P_DEC_AMT_FOR)
                    ' When the amount column was edited, price = amount / qty. Otherwise amount =
                    ' qty * price.
                    If ColInd = 8 Then
                        DGVR.Cells(7).Value = ToDouble(ToDouble(DGVR.Cells(8).Value, P_DEC_AMT_FOR) / M_Qty, P_DEC_COST_FOR)
                        M_Sub = ToDouble(DGVR.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        DGVR.Cells(8).Value = M_Sub
                    End If
                    M_Disc = 0
                    If M_Sub <> 0 Then
                        If ColInd = 10 Then
                            DGVR.Cells(9).Value = ToDouble(ToDouble(DGVR.Cells(10).Value, P_DEC_AMT_FOR) * 100 / M_Sub, P_DEC_PER_SYS)
                            M_Disc = ToDouble(DGVR.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            M_Disc = ToDouble(ToDouble(DGVR.Cells(9).Value, P_DEC_PER_SYS) / 100 * M_Sub, P_DEC_AMT_FOR)
                            DGVR.Cells(10).Value = M_Disc
                        End If
                    Else
                        DGVR.Cells(10).Value = 0.0
                    End If
                    M_Total = ToDouble(M_Sub - M_Disc, P_DEC_AMT_FOR)
                    DGVR.Cells(11).Value = M_Total
                Case "Apply to GL Account"
                    M_Sub = ToDouble(DGVR.Cells(4).Value, P_DEC_AMT_FOR)
                    M_Disp = 0
                    M_Var = 0
                    ' On a zero amount the discount is set to 0 and the percent is kept, which
                    ' avoids division by zero.
                    If M_Sub <> 0 Then
                        If ColInd = 6 Then
                            DGVR.Cells(5).Value = ToDouble(ToDouble(DGVR.Cells(6).Value, P_DEC_AMT_FOR) * 100 / M_Sub, P_DEC_PER_SYS)
                            M_Disp = ToDouble(DGVR.Cells(6).Value, P_DEC_AMT_FOR)
                        Else
                            M_Disp = ToDouble(ToDouble(DGVR.Cells(5).Value, P_DEC_PER_SYS) / 100 * M_Sub, P_DEC_AMT_FOR)
                            DGVR.Cells(6).Value = M_Disp
                        End If
                    Else
                        DGVR.Cells(6).Value = 0.0
                    End If
                    ' M_Var is always 0 here, so the net is the amount less the discount.
                    DGVR.Cells(7).Value = ToDouble(M_Sub - M_Disp + M_Var, P_DEC_AMT_FOR)
            End Select
            Calculate_Master()
        End If
    End Sub
    ''' <summary>
    ''' Each row is recomputed through Calculate_Detail. Column index 44 matches none of the
    ''' edited-column branches there, so the price drives the amount and the percent drives the
    ''' discount on every row.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, ByVal DisDol As Double, ByVal DT As DataTable)
        Dim List_Row As List(Of DataGridViewRow) = (From R As DataGridViewRow In DGV.Rows Where Not R.IsNewRow).ToList
        List_Row.ForEach(Sub(Row As DataGridViewRow)
                             Dim ColInd As Integer = Row.Index
                             Dim Disc_Per As Double = ToDouble(DisPer * Row.Cells(DGV_Pri.Index).Value / DisDol, P_DEC_PER_SYS)
                             Dim Disc_Sub As Double = 0
                             Dim Amount As Double = 0
                             If Type = DT_SUB.S_2 Then
                                 Disc_Sub = Row.Cells(DGV_Dp_Sub.Index).Value
                             Else
                                 Select Case C_TYPE.Text.Trim
                                     Case "General Item Sale"
                                     Case "Apply to GL Account"
                                         Disc_Sub = Row.Cells(DGV_Dp_Sub.Index).Value
                                         Amount = Row.Cells(DGV_Am_Local.Index).Value
                                 End Select
                             End If
                             Calculate_Detail(44, ColInd)
                         End Sub)
    End Sub
    ''' <summary>
    ''' The header totals are sums of the already rounded line values. VAT and ST are not recomputed
    ''' here; they are taken from their boxes as last set.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim M_Sub As Double
        Dim M_Disc As Double
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Call (From DGVR As DataGridViewRow In DGV.Rows Where Not DGVR.IsNewRow).ToList.ForEach(
                    Sub(Row As DataGridViewRow)
                        M_Sub += ToDouble(Row.Cells(DGV_Amt.Index).Value, P_DEC_AMT_FOR)
                        M_Disc += ToDouble(Row.Cells(DGV_Disc.Index).Value, P_DEC_AMT_FOR)
                    End Sub)
            Case "Apply to GL Account"
                Call (From DGVR As DataGridViewRow In DGV.Rows Where Not DGVR.IsNewRow).ToList.ForEach(
                    Sub(Row As DataGridViewRow)
                        M_Sub += ToDouble(Row.Cells(DGV_Am_Local.Index).Value, P_DEC_AMT_FOR)
                        M_Disc += ToDouble(Row.Cells(DGV_Dp_Sub.Index).Value, P_DEC_AMT_FOR)
                    End Sub)
        End Select
        T_SUB.T_1.Text = ToDoubleFormat(M_Sub, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(M_Disc, P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' Total = subtotal - discount + VAT + ST. For example, 1000.00 - 50.00 + 66.50 + 0 =
        ' 1016.50. The balance is this total less the paid amount.
        Dim M_Total As Double = ToDouble(M_Sub - M_Disc + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' Unlike Insert_Detail, the rate is used here as entered, with no fallback to 1.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(M_Total * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(M_Total, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = ToDoubleFormat(M_Total - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub
    ''' <summary>
    ''' Rows are split by their tax flag. ST is charged on the untaxed rows, and VAT is charged on
    ''' the taxed rows plus the ST. With taxed 1000.00, untaxed 200.00, ST 5 and VAT 7, ST is 10.00
    ''' and VAT is (1000.00 + 10.00) * 0.07 = 70.70.
    ''' </summary>
    Public Sub Calculate_Tax()
        Dim Vat_Rate, Wht_Rate As Double
        Dim M_Sub, M_Sub_Tax, M_Vat, M_Wht As Double

        Dim List_Tax As List(Of DataGridViewRow) = (From DGVR As DataGridViewRow In DGV.Rows Where Not DGVR.IsNewRow AndAlso ToBol(DGVR.Cells(DGV_Tax.Index).Value) <> 0).ToList
        Dim List_No_Tax As List(Of DataGridViewRow) = (From DGVR As DataGridViewRow In DGV.Rows Where Not DGVR.IsNewRow AndAlso ToBol(DGVR.Cells(DGV_Tax.Index).Value) = 0).ToList

        ' When Tax_Bf_Disc is set, the line net is summed as it stands. Otherwise the line
        ' discount is subtracted again from the line net before summing.
        If Tax_Bf_Disc Then
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    List_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                         M_Sub_Tax += (ToDouble(DGVR.Cells(DGV_Amt_Incld.Index).Value, P_DEC_AMT_FOR))

                                     End Sub)
                    List_No_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                            M_Sub += (ToDouble(DGVR.Cells(DGV_Amt_Incld.Index).Value, P_DEC_AMT_FOR))

                                        End Sub)
                Case "Apply to GL Account"
                    List_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                         M_Sub_Tax += (ToDouble(DGVR.Cells(DGV_Amt_Ar_Local.Index).Value, P_DEC_AMT_FOR))

                                     End Sub)
                    List_No_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                            M_Sub += (ToDouble(DGVR.Cells(DGV_Amt_Ar_Local.Index).Value, P_DEC_AMT_FOR))

                                        End Sub)
            End Select

        Else
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    List_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                         M_Sub_Tax += ToDouble(DGVR.Cells(DGV_Amt_Incld.Index).Value, P_DEC_AMT_FOR) - ToDouble(DGVR.Cells(DGV_Disc.Index).Value, P_DEC_AMT_FOR)

                                     End Sub)
                    List_No_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                            M_Sub += ToDouble(DGVR.Cells(DGV_Amt_Incld.Index).Value, P_DEC_AMT_FOR) - ToDouble(DGVR.Cells(DGV_Disc.Index).Value, P_DEC_AMT_FOR)

                                        End Sub)
                Case "Apply to GL Account"
                    List_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                         M_Sub_Tax += ToDouble(DGVR.Cells(DGV_Amt_Ar_Local.Index).Value, P_DEC_AMT_FOR) - ToDouble(DGVR.Cells(DGV_Dp_Sub.Index).Value, P_DEC_AMT_FOR)

                                     End Sub)
                    List_No_Tax.ForEach(Sub(DGVR As DataGridViewRow)
                                            M_Sub += ToDouble(DGVR.Cells(DGV_Amt_Ar_Local.Index).Value, P_DEC_AMT_FOR) - ToDouble(DGVR.Cells(DGV_Dp_Sub.Index).Value, P_DEC_AMT_FOR)

                                        End Sub)
            End Select

        End If

        Wht_Rate = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100
        M_Wht = ToDouble(M_Sub * Wht_Rate, P_DEC_AMT_FOR)
        Vat_Rate = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100
        ' VAT is 0 unless the taxed sum is positive, so an all-negative or empty taxed set yields
        ' no VAT.
        M_Vat = ToDouble(If(M_Sub_Tax > 0, ((M_Sub_Tax) + M_Wht) * Vat_Rate, 0), P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(M_Vat, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(M_Wht, P_DEC_AMT_FOR)
        ' The VAT and ST boxes are filled before Calculate_Master, which reads them back into the
        ' header total.
        Calculate_Master()
    End Sub

    ''' <summary>
    ''' The else branch serves B_L. The move runs first so that Pagination loads the detail for the
    ''' new T_ID. Any failure is shown as a message, and the form keeps whatever state it reached.
    ''' </summary>
    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.WARNING, ex.Message)
        End Try
    End Sub
End Class
