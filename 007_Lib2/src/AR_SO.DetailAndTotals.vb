' Keeps a sales order form's line grid (DGV), its header totals and its saved detail rows in step.
' Every calculation reads C_TYPE's text to pick one of two column layouts, "General Item Sale" or
' "Apply to GL Account". Editing a cell goes through Calculate_Detail, which recomputes that row
' and then Calculate_Master, while Calculate_Tax recomputes the header VAT and WHT fields before
' calling Calculate_Master too. Pagination reloads a stored order into the grid, resets the menus
' through MyStatus and recomputes the totals. Insert_Detail rebuilds the order's rows in
' dorvolio_ar_so_det from the grid, using the shared Da/Ds adapter and dataset.
Imports CustomClass.CustomModule

Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces every saved detail row of order Num with rows built from the current grid, with
    ''' header discount, VAT and WHT converted to the functional currency and folded into the last
    ''' built row.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Dim Trans As New Generic_Detail With {.ID = Num, .FRM = Me}
        Dim Cmd As MySql.Data.MySqlClient.MySqlCommandBuilder
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                ' The adapter and the Ds table it fills are chosen by the order type; any other
                ' C_TYPE text leaves Da and Ds as they were.
                Da = MySqlDataAdapter({"dorvolio_ar_so_det"}, "AR_SO_GS", {"var_id = @var_id"}, Ds)
            Case "Apply to GL Account"
                Da = MySqlDataAdapter({"dorvolio_ar_so_det"}, "AP_SO_GL", {"var_id = @var_id"}, Ds)
        End Select
        ' Clearing first means Ds.Tables(0) ends up holding only the rows built below, so the
        ' update further down inserts just those.
        Ds.Tables(0).Rows.Clear()
        Trans.VAT = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Trans.WHT = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim Last_Row_Def = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).LastOrDefault()
        Dim Last_Row_Tax = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).LastOrDefault()
        ' A missing, zero or negative exchange rate counts as 1, so amounts pass through
        ' unconverted instead of becoming zero.
        Trans.Rate = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        ' Foreign amount rounded to the foreign precision, times the rate, rounded to the
        ' functional precision: a discount of 10.00 at rate 1.5 gives 15.00.
        Trans.Disc = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Trans.Rate, P_DEC_AMT_FUN)
        Trans.VAT = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Trans.Rate, P_DEC_AMT_FUN)
        Trans.WHT = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Trans.Rate, P_DEC_AMT_FUN)
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale" 'GENERAL ITEM SALE
                Dim Detail As New DcDefTrans With {.Master = Trans}
                ' Seq starts at the highest "Line" value in the grid; an empty Line cell counts as
                ' 0.
                Detail.Master.Seq = CInt(DGV.Rows.Cast(Of DataGridViewRow).Max(Function(x) ToDouble(x.Cells("Line").Value, 0)))
                ' Each non-new grid row goes to the detail builder in display order, which fills
                ' Ds.Tables(0) for the type.
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList.ForEach(AddressOf Detail.INV)
            Case "Apply to GL Account"
                Dim Detail As New DcDefTrans With {.Master = Trans}
                Detail.Master.Seq = CInt(DGV.Rows.Cast(Of DataGridViewRow).Max(Function(x) ToDouble(x.Cells("Line").Value, 0)))
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList.ForEach(AddressOf Detail.GL)
        End Select
        ' The converted header discount goes onto the last non-deleted row, and that row's net is
        ' then recomputed as its subtotal less its new discount; with no rows nothing is added.
        If Trans.Disc <> 0 Then
            Dim Dr = Ds.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x.RowState <> DataRowState.Deleted).LastOrDefault()
            If Not IsNothing(Dr) Then
                Dr.Item("dou_fundisdol") = ToDouble(Dr.Item("dou_fundisdol") + Trans.Disc, P_DEC_AMT_FUN)
                Dr.Item("dou_funnet") = ToDouble(Dr.Item("dou_funsub") - Dr.Item("dou_fundisdol"), P_DEC_AMT_FUN)
            End If
        End If
        ' Header VAT is likewise added only to the last non-deleted row's dou_funtaxdol.
        If Trans.VAT <> 0 Then
            Dim Dr = Ds.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x.RowState <> DataRowState.Deleted).LastOrDefault()
            If Not IsNothing(Dr) Then
                Dr.Item("dou_funtaxdol") = ToDouble(Dr.Item("dou_funtaxdol") + Trans.VAT, P_DEC_AMT_FUN)
            End If
        End If
        ' Header WHT is added to the last row's dou_funtaxdol1.
        If Trans.WHT <> 0 Then
            Dim Dr = Ds.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x.RowState <> DataRowState.Deleted).LastOrDefault()
            If Not IsNothing(Dr) Then
                Dr.Item("dou_funtaxdol1") = ToDouble(Dr.Item("dou_funtaxdol1") + Trans.WHT, P_DEC_AMT_FUN)
            End If
        End If
        ' The old rows are removed before the update, so saving the same order twice replaces its
        ' detail instead of duplicating it.
        DeleteTable("dorvolio_ar_so_det", {"var_id", "=", Trans.ID})
        ' The command builder gives Da(0) the insert command it needs to write the Added rows
        ' back.
        Cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub

    ''' <summary>
    ''' Loads order Num into the form when it exists in dorvolio_ar_so; otherwise the form is left
    ''' unchanged.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("dorvolio_ar_so", "var_id", {"var_id", "=", Num}) = True Then
            Dim Ds_Pagin As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL",
                                                   "P1", "AR-SO",
                                                   "P2", Type,
                                                   "P3", Num)
            DGV.Rows.Clear()
            ' The procedure's first result table gives the grid rows, one MyDefGrid call per row.
            Ds_Pagin.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf MyDefGrid)
            T_SA.Text = ""
            ' The second result table, when it has a row, supplies the T_SA value; otherwise T_SA
            ' stays blank.
            If Ds_Pagin.Tables(1).Rows.Count > 0 Then T_SA.Text = Ds_Pagin.Tables(1)(0)(0)
            ' Enable(True) runs before MyStatus so the status rules below can disable menus again.
            M_SAVE.Tag = "SAVE" : BTN_GRID.Visible = False : Enable(True)
            ' The three hidden text boxes hold the discount, VAT and ST percentages, shown here at
            ' display precision.
            L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
            L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
            L_WHT.Text = "ST (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"
            MyCurrency(3)
            MyStatus()
            ' Totals are recomputed only after the grid is refilled, since Calculate_Master reads
            ' them from the grid rows.
            Calculate_Master()
            MyAttachFile("AR_SO\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

    ''' <summary>
    ''' Sets the menu items from the order status in L_STATUS: all disabled first, then re-enabled
    ''' only for the four known statuses.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_ATTACH, M_GEN, M_TST)
        Select Case L_STATUS.Text.ToUpper
            ' Any other status text, including an empty one, leaves every listed menu disabled.
            Case "OPEN", "CANCELLED", "PARTIALLY INVOICED", "FULLY INVOICED"
                EnableCtrl(True, M_SAVE, M_DELETE, M_COPY, M_COPY_1, M_COPY_2, M_PRINT, M_MARK, M_ATTACH, M_GEN, M_TST)
        End Select
        ' A fully invoiced order keeps its mark item disabled; a cancelled one offers reopening;
        ' every other status offers cancelling.
        Select Case L_STATUS.Text.Trim.ToUpper
            Case "FULLY INVOICED"
                M_MARK.Text = "Mark As Cancelled"
                M_MARK.Enabled = False
            Case "CANCELLED"
                M_MARK.Text = "Mark As Open"
            Case Else
                M_MARK.Text = "Mark As Cancelled"
        End Select
    End Sub

    ''' <summary>
    ''' Looks up the default row and price for P3 and P4 for the current customer, price code and
    ''' currency.
    ''' </summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim Lst_Def_And_Price As New List(Of Object)
        Dim Ds_Def As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM",
                                             "P1", "AR-SO",
                                             "P2", T_CUS.Text.Trim,
                                             "P3", P3,
                                             "P4", P4,
                                             "P5", T_PRI_COD.Text.Trim,
                                             "P6", T_CUR.Text.Trim)
        ' The default row is added only when found, so the list holds either [row, price] or just
        ' [price]; callers must check its count before indexing.
        If Ds_Def.Tables(0).Rows.Count > 0 Then
            Lst_Def_And_Price.Add(Ds_Def.Tables(0)(0))
        End If
        ' A missing price is returned as 0, not omitted.
        If Ds_Def.Tables(1).Rows.Count > 0 Then
            Lst_Def_And_Price.Add(Ds_Def.Tables(1)(0)(0))
        Else
            Lst_Def_And_Price.Add(0)
        End If
        Return Lst_Def_And_Price
    End Function

    ''' <summary>
    ''' Recomputes row RowInd after column ColInd changed, keeping total, discount percent, discount
    ''' amount and net consistent, then refreshes the header totals.
    ''' </summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim Row As DataGridViewRow = DGV.Rows(RowInd)
        If Not Row.IsNewRow Then
            Dim TOTAL, GROSS, DIS_PER, DIS_DOL, VAT, WHT As Double
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    ' Column 6 is quantity and column 7 unit price; for quantity 3 at 12.50 the
                    ' total is 37.50.
                    GROSS = ToDouble(Row.Cells(6).Value, P_DEC_QTY_FOR)
                    VAT = ToDouble(Row.Cells(7).Value, P_DEC_COST_FOR)
                    TOTAL = ToDouble(GROSS * VAT, P_DEC_AMT_FOR)
                    ' Editing the total back-computes the unit price instead: total 40 with
                    ' quantity 4 sets the price to 10; with zero quantity the price is left alone.
                    If ColInd = 8 Then 'TOTAL_FRN
                        If GROSS <> 0 Then Row.Cells(7).Value = ToDouble(ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR) / GROSS, P_DEC_COST_FOR)
                        TOTAL = ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        Row.Cells(8).Value = TOTAL
                    End If

                    DIS_DOL = 0
                    ' Editing the discount amount (column 10) sets the percent (column 9); editing
                    ' anything else sets the amount from the percent: 10% of 37.50 gives 3.75 and
                    ' a subtotal of 33.75.
                    If TOTAL <> 0 Then
                        If ColInd = 10 Then 'DISC_DOL
                            Row.Cells(9).Value = ToDouble(ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR) * 100 / TOTAL, P_DEC_PER_SYS)
                            DIS_DOL = ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            DIS_DOL = ToDouble(ToDouble(Row.Cells(9).Value, P_DEC_PER_SYS) / 100 * TOTAL, P_DEC_AMT_FOR)
                            Row.Cells(10).Value = DIS_DOL 'T_DISC
                        End If
                    Else
                        ' With a zero total the amount is cleared but the percent cell keeps its
                        ' value.
                        Row.Cells(10).Value = 0.0
                    End If
                    Row.Cells(11).Value = ToDouble(TOTAL - DIS_DOL, P_DEC_AMT_FOR) 'SUBTOTAL_FRN

                Case "Apply to GL Account"
                    ' For GL lines column 4 is the amount, 5 the discount percent and 6 the
                    ' discount amount; GROSS here holds the discount amount and VAT stays 0.
                    TOTAL = ToDouble(Row.Cells(4).Value, P_DEC_AMT_FOR)
                    GROSS = 0
                    VAT = 0
                    If TOTAL <> 0 Then
                        If ColInd = 6 Then  'DISC_DOL
                            Row.Cells(5).Value = ToDouble(ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR) * 100 / TOTAL, P_DEC_PER_SYS)
                            GROSS = ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR)
                        Else
                            GROSS = ToDouble(ToDouble(Row.Cells(5).Value, P_DEC_PER_SYS) / 100 * TOTAL, P_DEC_AMT_FOR)
                            Row.Cells(6).Value = GROSS
                        End If
                    Else
                        Row.Cells(6).Value = 0.0
                    End If
                    ' The net is the amount less the discount: 200 at 5% gives a discount of 10
                    ' and a net of 190.
                    Row.Cells(7).Value = ToDouble(TOTAL - GROSS + VAT, P_DEC_AMT_FOR) 'NET_AMT
            End Select
            Me.Calculate_Master()
        End If
    End Sub

    ''' <summary>
    ''' Reapplies a discount across all non-new rows using the item-sale columns (8 total, 9
    ''' percent, 10 amount, 11 subtotal).
    ''' </summary>
    Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, ByVal DisDol As Double, ByVal DT As DataTable)
        Dim ROWs = (From x As DataGridViewRow In DGV.Rows Where Not x.IsNewRow).ToList
        ROWs.ForEach(Sub(Row)
                         If Not Row.IsNewRow Then
                             Select Case Type
                                 ' Only the "%" type rewrites each row's discount amount from
                                 ' DisPer; for any other type the existing amount is kept.
                                 Case "%"
                                     Row.Cells(10).Value = ToDouble(ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR) * ToDouble(DisPer, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR) 'NEW DISC
                             End Select
                             ' The percent is always rederived from the amount, so both cells
                             ' agree whichever way the discount was given.
                             Row.Cells(9).Value = ToDouble(ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR) * 100 / ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR), P_DEC_PER_SYS)
                             Row.Cells(11).Value = ToDouble(ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR) - ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR) 'NEW NET
                         End If
                     End Sub)
    End Sub

    ''' <summary>
    ''' Rebuilds the header totals from the grid and the current VAT, WHT and paid fields.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim Net, Amt, Disc As Double
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                ' Item sales sum columns 8 and 10; GL lines sum columns 4 and 6.
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList.ForEach(Sub(Row As DataGridViewRow)
                                                                                                       Amt += ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR) : Disc += ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR)
                                                                                                   End Sub)
            Case "Apply to GL Account"
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList.ForEach(Sub(Row As DataGridViewRow)
                                                                                                       Amt += ToDouble(Row.Cells(4).Value, P_DEC_AMT_FOR) : Disc += ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR)
                                                                                                   End Sub)
        End Select

        ' The header subtotal and discount are the line amounts and discounts.
        T_SUB.T_1.Text = ToDoubleFormat(Amt, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(Disc, P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)

        ' Net = subtotal - discount + VAT + WHT: 100 - 10 + 9 + 2 gives 101, and at rate 1.5 the
        ' functional total below is 151.50.
        Net = ToDouble(T_SUB.T_1.Text.Trim - T_DISC.T_1.Text.Trim + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' A rate of zero or less is treated as 1, the same as when the order is saved.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(Net * If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(Net, P_DEC_AMT_FOR)

        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' The balance is the net less the amount already paid: 101 net with 50 paid leaves 51.
        T_BAL.T_1.Text = ToDoubleFormat(Net - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub

    ''' <summary>
    ''' Recomputes header WHT and VAT from the row flags and hidden rates, then refreshes the
    ''' totals.
    ''' </summary>
    Public Sub Calculate_Tax()
        Dim Vat_Mast, WHT_Mast, ROUNDED As Double
        Dim ROW_AMT = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList
        ' Only rows with non-blank text in column 1 count toward the VAT base.
        Dim ROW_TXN = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow AndAlso String.Compare(NullOK(x.Cells(1).Value).TrimEnd, "") > 0).ToList
        ' When Tax_Bf_Disc is set, tax is on the line amount before discount; otherwise on the
        ' amount less its line discount.
        If Tax_Bf_Disc = True Then

            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    ROW_AMT.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT PER ROW OF AMT
                                        ' Rows flagged "WHT" build the base held in Vat_Mast,
                                        ' which becomes the WHT amount below.
                                        Vat_Mast += If(ToBoolean(Row.Cells("WHT").Value), ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)

                    ROW_TXN.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT OF TXN
                                        WHT_Mast += If(ToBoolean(Row.Cells("VAT").Value), ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)
                Case "Apply to GL Account"
                    ROW_AMT.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT PER ROW OF AMT
                                        Vat_Mast += If(ToBoolean(Row.Cells("WHT").Value), ToDouble(Row.Cells(4).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)

                    ROW_TXN.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT OF TXN
                                        WHT_Mast += If(ToBoolean(Row.Cells("VAT").Value), ToDouble(Row.Cells(4).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)
            End Select
        Else
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    ROW_AMT.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT PER ROW OF AMT
                                        Vat_Mast += If(ToBoolean(Row.Cells("WHT").Value), ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR) - ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)
                    ROW_TXN.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT OF TXN
                                        WHT_Mast += If(ToBoolean(Row.Cells("VAT").Value), ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR) - ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)
                Case "Apply to GL Account"
                    ROW_AMT.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT PER ROW OF AMT
                                        Vat_Mast += If(ToBoolean(Row.Cells("WHT").Value), ToDouble(Row.Cells(4).Value, P_DEC_AMT_FOR) - ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)
                    ROW_TXN.ForEach(Sub(Row As DataGridViewRow) ' GET TOTAL VAT AND WHT OF TXN
                                        WHT_Mast += If(ToBoolean(Row.Cells("VAT").Value), ToDouble(Row.Cells(4).Value, P_DEC_AMT_FOR) - ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR), 0)
                                    End Sub)
            End Select
        End If

        ' WHT is its base times the rate in TXT_HIDE(2): a base of 1000 at 2% gives 20.
        ROUNDED = ToDouble(Vat_Mast * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR) 'WHT
        ' VAT is charged on its base plus the WHT just found: a base of 500 at 12% gives (500 +
        ' 20) × 0.12 = 62.40; with no VAT base, VAT is 0 even if WHT is not.
        Vat_Mast = ToDouble(If(WHT_Mast > 0, (WHT_Mast + ROUNDED) * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), 0), P_DEC_AMT_FOR) 'VAT

        T_VAT.T_1.Text = ToDoubleFormat(Vat_Mast, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(ROUNDED, P_DEC_AMT_FOR)
        Calculate_Master()
    End Sub


    ''' <summary>
    ''' Moves to the first, previous, next or last order and then reloads the form for the current
    ''' T_ID and type.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                Call MOVE_F(TableName, Field, OrderBy, OFFSET.FOUR, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                Call MOVE_P(TableName, Field, OrderBy, OFFSET.FOUR, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                Call MOVE_N(TableName, Field, OrderBy, OFFSET.FOUR, Ctr, Cond, 0)
            Else
                Call MOVE_L(TableName, Field, OrderBy, OFFSET.FOUR, Ctr, Cond, 0)
            End If
            ' The load uses T_ID as it stands after the move call, so the grid follows whichever
            ' record that call leaves in T_ID.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception : Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, {ex.Message}) : End Try
    End Sub
End Class
