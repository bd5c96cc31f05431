' Keeps the credit note form's grid lines, header totals and stored detail rows in step. Grid
' edits recompute one line in Calculate_Detail, tax edits go through Calculate_Tax, and both end
' in Calculate_Master, which sums the grid into the header boxes. Insert_Detail turns the grid
' into detail rows, spreading header VAT, ST and home-currency leftovers over them, and saves them
' through the first data adapter. The navigation buttons move to another record, then Pagination
' reloads its lines, paid amount and totals, and MyStatus decides which menu items are enabled.
Imports CustomClass.CustomModule
Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hidden when a saved record is loaded by Pagination.
    ''' </summary>
    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    ''' <summary>
    ''' Writes the lines of credit note Num: each line with its share of the header VAT and ST (the
    ''' last ticked line takes what is left) and its home amounts; what the rounding of the lines
    ''' leaves of the home discount, VAT and ST goes to the last line.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        ' Clearing first means the adapter holds only the rows written in this call, all of them
        ' new, so the update at the end only inserts.
        Ds.Tables(0).Rows.Clear()
        ' A rate that is zero, negative or unreadable becomes 1, so home amounts then equal the
        ' foreign ones.
        Dim Var_Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        Dim Lines As List(Of DataGridViewRow) = (From DR As DataGridViewRow In DGV.Rows Where Not DR.IsNewRow).ToList
        ' The home leftovers start as header totals converted once and rounded, e.g. VAT 70.70 at
        ' rate 1.5 gives 106.05; rounding each line separately may not add back to this, so
        ' whatever remains goes to the last row below.
        Dim S As New DetailState With {.Owner = Me, .Num = Num, .Rate = Var_Rate,
                             .VatLeft = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), .WhtLeft = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                             .LastVatRow = Lines.LastOrDefault(Function(R) ToBoolean(R.Cells("VAT").Value)),
                             .LastWhtRow = Lines.LastOrDefault(Function(R) ToBoolean(R.Cells("WHT").Value)),
                             .DiscFunLeft = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Var_Rate, P_DEC_AMT_FUN),
                             .VatFunLeft = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Var_Rate, P_DEC_AMT_FUN),
                             .WhtFunLeft = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Var_Rate, P_DEC_AMT_FUN)}
        ' LastLine is the highest Line number in the grid; DefaultIfEmpty makes it 0 for an empty
        ' grid instead of letting Max throw.
        Dim Z As New DetailState.DetailWriter With {.State = S, .LastLine = CInt(Lines.Select(Function(R) ToDouble(R.Cells("Line").Value, 0)).DefaultIfEmpty(0).Max)}
        ' One writer handles the whole grid, so the amounts left over carry from each row to the
        ' next. Account lines are written when the type equals DT_SUB.S_2, and item lines
        ' otherwise.
        Lines.ForEach(If(C_TYPE.Text.Trim = DT_SUB.S_2, New Action(Of DataGridViewRow)(AddressOf Z.AddAccountLine), AddressOf Z.AddItemLine))
        Dim Last As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault
        ' With no rows written, there is no row to take the leftovers and they are dropped.
        If Last IsNot Nothing Then
            Last("dou_fundisdol") = ToDouble(ToDouble(Last("dou_fundisdol")) + S.DiscFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol") = ToDouble(ToDouble(Last("dou_funtaxdol")) + S.VatFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol1") = ToDouble(ToDouble(Last("dou_funtaxdol1")) + S.WhtFunLeft, P_DEC_AMT_FUN)
        End If
        ' Net is computed after the last row's adjustment, so that row's net also reflects the
        ' leftover discount.
        For Each R As DataRow In Ds.Tables(0).Rows
            R("dou_funnet") = ToDouble(ToDouble(R("dou_funsub")) - ToDouble(R("dou_fundisdol")), P_DEC_AMT_FUN)
        Next
        ' Old detail rows are deleted before the update, so the inserts replace them instead of
        ' adding to them.
        DeleteTable("dorvolio_ar_cn_det", "var_id", "=", Num)
        ' The builder supplies the adapter's insert command from its select, so it must exist
        ' before Update even though the variable is not read.
        Dim MyBui As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' If the header row is not found, nothing changes and the grid keeps the previous record's
        ' lines.
        If Exist("dorvolio_ar_cn", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Dim DSD As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AR-CN", "P2", Type, "P3", Num)
            ' The lines come in the grid's column order.
            DGV.Rows.Clear()
            DSD.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(Row As DataRow) DGV.Rows.Add(Row.ItemArray))
            T_SA.Text = ""
            ' T_SA stays empty when the second result table has no rows.
            If DSD.Tables(1).Rows.Count > 0 Then T_SA.Text = DSD.Tables(1)(0)(0)
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            ' The labels take the discount, VAT and ST percentages from hidden boxes 0, 1 and 2,
            ' the same boxes Calculate_Tax reads.
            L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
            L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
            L_WHT.Text = "ST (" & TXT_HIDE(2).Text.Trim & "%)"
            Dim M_Paid As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-CN", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(M_Paid, P_DEC_AMT_FOR)
            ' T_PAID is set above before Calculate_Master runs, because the balance is total minus
            ' paid.
            MyCurrency(3) : MyStatus() : Calculate_Master()
            MyAttachFile("AR_CN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub
    Public Sub MyStatus()
        ' Everything is disabled first, so a status other than OPEN or POSTED leaves all these
        ' items off.
        EnableCtrl(False, M_SAVE, M_DELETE, M_T, M_PUR, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PUR, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                ' A posted note loses save, delete and the third copy item, and gains M_T, the
                ' second action and view.
                EnableCtrl(True, M_T, M_PUR, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    ''' <summary>
    ''' Returns True when the server lists documents that use this one, which blocks the customer
    ''' change or, with DEL = 1, the delete; an empty result returns False and lets it go ahead.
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
    ''' The first item is the default row and the second is the price, or 0; when there is no
    ''' default row the list holds only the price, at index 0.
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
                ' Columns are quantity 6, price 7, amount 8, discount percent 9, discount amount
                ' 10 and net 11. For example, 4 at 25.00 gives 100.00, and 10 % gives 10.00 off
                ' and a net of 90.00.
                Case "General Item Sale"
                    M_Qty = ToDouble(DGVR.Cells(6).Value, P_DEC_QTY_FOR)
                    M_Price = ToDouble(DGVR.Cells(7).Value, P_DEC_COST_FOR)
                    M_Sub = ToDouble(M_Qty * M_Price, P_DEC_AMT_FOR)
                    ' Editing the amount derives the price back from it, e.g. 120.00 over 4 gives
                    ' 30.00; with zero quantity the price is left as it is.
                    If ColInd = 8 Then
                        If M_Qty <> 0 Then DGVR.Cells(7).Value = ToDouble(ToDouble(DGVR.Cells(8).Value, P_DEC_AMT_FOR) / M_Qty, P_DEC_COST_FOR)
                        M_Sub = ToDouble(DGVR.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        DGVR.Cells(8).Value = M_Sub
                    End If
                    M_Disc = 0
                    ' With a zero amount the discount is set to 0 and the percent is left alone,
                    ' which avoids dividing by zero when deriving it.
                    If M_Sub <> 0 Then
                        ' Editing the discount amount derives the percent, e.g. 10.00 on 100.00
                        ' gives 10 %; otherwise the amount follows from the percent.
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
                ' Columns are amount 4, discount percent 5, discount amount 6 and net 7; the
                ' discount follows the same rules as item lines.
                Case "Apply to GL Account"
                    M_Sub = ToDouble(DGVR.Cells(4).Value, P_DEC_AMT_FOR)
                    M_Disp = 0
                    M_Var = 0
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
                    ' M_Var is always 0 here, so the net is amount minus discount.
                    DGVR.Cells(7).Value = ToDouble(M_Sub - M_Disp + M_Var, P_DEC_AMT_FOR)
            End Select
            Calculate_Master()
        End If
    End Sub
    ''' <summary>
    ''' The header discount DisPer (DisDol in all) spread over the lines, the last line taking what
    ''' is left; items in DT (no discount) get none.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, ByVal DisDol As Double, ByVal DT As DataTable)
        Dim A As New DiscountSpread With {.DiscPercent = DisPer, .DiscRemaining = DisDol, .ExcludedItems = DT, .SaleType = Type, .Owner = Me,
                              .RowList = (From R As DataGridViewRow In DGV.Rows Where Not R.IsNewRow).ToList}
        ' The rows go through in grid order and share one DiscountSpread, so what is left of the
        ' discount carries to the last row.
        A.RowList.ForEach(AddressOf A.ApplyDiscount)
    End Sub
    Public Sub Calculate_Master()
        Dim M_Sub As Double
        Dim M_Disc As Double
        ' Only the Amount and Disc columns are summed; VAT and ST come from their header boxes.
        Call (From DGVR As DataGridViewRow In DGV.Rows Where Not DGVR.IsNewRow).ToList.ForEach(
            Sub(Row As DataGridViewRow)
                M_Sub += ToDouble(Row.Cells("Amount").Value, P_DEC_AMT_FOR)
                M_Disc += ToDouble(Row.Cells("Disc").Value, P_DEC_AMT_FOR)
            End Sub)
        T_SUB.T_1.Text = ToDoubleFormat(M_Sub, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(M_Disc, P_DEC_AMT_FOR)
        ' VAT and ST are only reformatted here; Calculate_Tax is what sets them.
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' For example, 1000.00 less 50.00 plus VAT 66.50 and no ST gives a total of 1016.50.
        Dim M_Total As Double = ToDouble(M_Sub - M_Disc + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' A rate of zero or less is treated as 1, as Insert_Detail does.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(M_Total * If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(M_Total, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = ToDoubleFormat(M_Total - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub
    ''' <summary>
    ''' ST is charged on the lines ticked ST, VAT on the lines ticked VAT plus the ST: with ST
    ''' lines of 200.00 at 5 % and VAT lines of 1000.00 at 7 %, ST is 10.00 and VAT 70.70. The
    ''' base is the amount when tax comes before discount (Tax_Bf_Disc), else the net.
    ''' </summary>
    Public Sub Calculate_Tax()
        Dim Base As String = If(Tax_Bf_Disc, "Amount", "Net")
        Dim Lines As List(Of DataGridViewRow) = (From DGVR As DataGridViewRow In DGV.Rows Where Not DGVR.IsNewRow).ToList
        Dim M_Sub As Double = Lines.Where(Function(R) ToBoolean(R.Cells("WHT").Value)).Sum(Function(R) ToDouble(R.Cells(Base).Value, P_DEC_AMT_FOR))
        Dim M_Sub_Tax As Double = Lines.Where(Function(R) ToBoolean(R.Cells("VAT").Value)).Sum(Function(R) ToDouble(R.Cells(Base).Value, P_DEC_AMT_FOR))
        Dim M_Wht As Double = ToDouble(M_Sub * ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR)
        ' VAT is 0 when no line is ticked VAT, even if there is ST.
        Dim M_Vat As Double = ToDouble(If(M_Sub_Tax > 0, (M_Sub_Tax + M_Wht) * ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100, 0), P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(M_Vat, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(M_Wht, P_DEC_AMT_FOR)
        Calculate_Master()
    End Sub

    ''' <summary>
    ''' Pagination reads T_ID after the move, so it reloads whichever record the move leaves in that
    ''' box; any error becomes a warning message instead of propagating.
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
