' Keeps the vendor debit note's detail grid and header totals in step, and saves the grid as
' detail rows. C_TYPE picks the grid's column layout. Item lines keep gross, discount percent,
' discount and net in columns 8 to 11; account lines keep them in 4 to 7. Calculate_Detail,
' Calculate_Detail_Again_Disc and Calculate_Tax each end by calling Calculate_Master, so the
' subtotal, discount, net, home total and balance follow every change. Pagination loads a stored
' note into the grid, sets the menus by status and recalculates. Insert_Detail turns the grid into
' rows of the first dataset table and writes them to dorvolio_ap_dn_det.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AP_DN
    Inherits Form

    ''' <summary>
    ''' Rebuilds the stored detail for Num from the grid. The first dataset table is emptied, the
    ''' writer for the note type adds the rows, and the last row gets the rounding leftovers. The
    ''' old rows are then deleted so that the Update's inserts replace them.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        ' A rate of zero or less becomes 1, so home amounts then equal the foreign amounts.
        Dim rate As Double = ToDoubleNoRound(T_RATE1.Text.Trim) : If rate <= 0 Then rate = 1
        ' Only grid rows with a non-empty first cell are saved; the new-row placeholder is
        ' skipped.
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow AndAlso NullOK(r.Cells(0).Value) <> "").ToList
        ' Each line takes its share of the header VAT and WHT, the last taxed line what is left;
        ' DiscFunLeft, VatFunLeft and WhtFunLeft keep what the rounding of the lines leaves of the home discount, VAT and WHT.
        Dim S As New DetailState With {.Owner = Me, .Num = Num, .Rate = rate,
                             .VatLeft = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), .WhtLeft = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                             .LastVatRow = Lines.Where(Function(r) ToBoolean(r.Cells("VAT").Value)).LastOrDefault,
                             .LastWhtRow = Lines.Where(Function(r) ToBoolean(r.Cells("WHT").Value)).LastOrDefault,
                             .DiscFunLeft = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN),
                             .VatFunLeft = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN),
                             .WhtFunLeft = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)}
        ' The highest existing Line number, or 0 when there are no lines, is handed to the writer.
        Dim LastLine As Integer = Lines.Select(Function(r) ToInt(r.Cells("Line").Value)).DefaultIfEmpty(0).Max
        ' For any other type no rows are written here, so the table stays empty.
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Dim P As New DetailState.ItemLineWriter With {.State = S, .LastLine = LastLine}
                Lines.ForEach(AddressOf P.AddRow)
            Case "Apply to GL Account"
                Dim G As New DetailState.AccountLineWriter With {.State = S, .LastLine = LastLine}
                Lines.ForEach(AddressOf G.AddRow)
        End Select
        ' Whatever rounding leaves of the home discount, VAT and WHT goes onto the last row. For
        ' example, a DiscFunLeft of 0.01 turns a last-row discount of 3.33 into 3.34, and its home
        ' net is then recomputed from sub minus discount.
        Dim Last As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow)().LastOrDefault
        If Not IsNothing(Last) Then
            Last("dou_fundisdol") = ToDouble(ToDouble(Last("dou_fundisdol")) + S.DiscFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol") = ToDouble(ToDouble(Last("dou_funtaxdol")) + S.VatFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol1") = ToDouble(ToDouble(Last("dou_funtaxdol1")) + S.WhtFunLeft, P_DEC_AMT_FUN)
            Last("dou_funnet") = ToDouble(ToDouble(Last("dou_funsub")) - ToDouble(Last("dou_fundisdol")), P_DEC_AMT_FUN)
        End If
        DeleteTable("dorvolio_ap_dn_det", "var_id", "=", Num)
        ' The builder derives insert, update and delete commands from Da(0)'s select, and Update
        ' needs them.
        Dim cb As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Does nothing when no header with Num exists. Otherwise it replaces the grid with the stored
    ''' lines and switches the form to save mode. The paid amount is fetched before Calculate_Master
    ''' so that the balance uses it.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("dorvolio_ap_dn", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) = True Then
            Dim detail As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AP-DN", "P2", Type, "P3", Num & ";" & UID)
            DGV.Rows.Clear()
            detail.Tables(0).Rows.Cast(Of DataRow)().ToList.ForEach(Sub(row)
                                                                    AddDetailRow(row)
                                                                End Sub)
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            ' The discount, VAT and WHT percents come from TXT_HIDE 0, 1 and 2; Calculate_Tax
            ' reads the same VAT and WHT boxes.
            L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
            L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
            L_WHT.Text = "WHT (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"
            Dim paid As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AP-DN", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(paid, P_DEC_AMT_FOR)
            MyCurrency(3)
            MyStatus()
            Calculate_Master()
            MyAttachFile("AP_DN\" & Num, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the database reports the note as used elsewhere, after showing why. DEL =
    ''' 1 gives the message for deleting, any other value the one for changing vendor.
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
    ''' Disables every menu first, then enables by status, compared without regard to case. Any
    ''' status other than OPEN or POSTED leaves all of them disabled. A posted note gains M_T,
    ''' M_VIEW and M_ACTION_2 but loses save and delete.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_T, M_PUR, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PUR, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH)
                M_ACTION_1.Text = "Post" : M_ACTION_1.Tag = "POST"
            Case "POSTED"
                EnableCtrl(True, M_T, M_PUR, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost" : M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    ''' <summary>
    ''' The list holds the first row of table 0 only when that table has rows, then the first cell
    ''' of table 1 or 0. It therefore has one or two entries, so callers should not rely on fixed
    ''' positions.
    ''' </summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim ls As New List(Of Object)
        Dim defaults As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "AP-IN", "P2", T_VEN.Text.Trim, "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
        If defaults.Tables(0).Rows.Count > 0 Then ls.Add(defaults.Tables(0).AsEnumerable(0))
        If defaults.Tables(1).Rows.Count > 0 Then ls.Add(defaults.Tables(1).AsEnumerable(0).Item(0)) Else ls.Add(0)
        Return ls
    End Function
    ''' <summary>
    ''' Recomputes the edited row, then the header. Whichever of a discount's percent or amount was
    ''' edited drives the other. For example, an amount of 200 at 5% gives a discount of 10 and a
    ''' net of 190.
    ''' </summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim RMaster As DataGridViewRow = DGV.Rows(RowInd)
        If Not RMaster.IsNewRow Then
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory"
                    Dim Qty As Double = ToDouble(RMaster.Cells(6).Value, P_DEC_QTY_FUN)
                    Dim cost As Double = ToDouble(RMaster.Cells(7).Value, P_DEC_COST_FOR)
                    Dim amt As Double = ToDouble(Qty * cost, P_DEC_AMT_FOR)
                    ' Editing the amount derives the cost from it when quantity is not zero: 10
                    ' over 4 gives 2.5. Otherwise amount is quantity times cost.
                    If ColInd = 8 Then
                        If Qty <> 0 Then RMaster.Cells(7).Value = ToDouble(ToDouble(RMaster.Cells(8).Value, P_DEC_AMT_FOR) / Qty, P_DEC_COST_FOR)
                        amt = ToDouble(RMaster.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        RMaster.Cells(8).Value = amt
                    End If
                    Dim disc_dol As Double = 0
                    If amt <> 0 Then
                        If ColInd = 10 Then
                            RMaster.Cells(9).Value = ToDouble(ToDouble(RMaster.Cells(10).Value, P_DEC_AMT_FOR) * 100 / amt, P_DEC_PER_SYS)
                            disc_dol = ToDouble(RMaster.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            disc_dol = ToDouble(ToDouble(RMaster.Cells(9).Value, P_DEC_PER_SYS) / 100 * amt, P_DEC_AMT_FOR)
                            RMaster.Cells(10).Value = disc_dol
                        End If
                    Else
                        ' On a zero amount the discount amount is cleared but the percent stays.
                        RMaster.Cells(10).Value = 0
                    End If
                    RMaster.Cells(11).Value = ToDouble(amt - disc_dol, P_DEC_AMT_FOR)
                Case "Additional Costing"
                    ' Here the amount in 8 is typed directly, and disc stays 0, so the net is
                    ' amount minus discount.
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
                Case "Apply to GL Account"
                    ' Despite its name, Quantity holds the line amount from column 4, read to
                    ' amount decimals.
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
    ''' Spreads the header discount over the lines with a gross amount at DisPer; with DisDol the
    ''' last line takes what is left, so the line discounts add up to DisDol exactly.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, Optional ByVal DisDol As Double = 0)
        ' The header discount spread over the lines with an amount (gross in 8 on item lines, 4 on
        ' account lines) at DisPer, the last line taking what is left of DisDol.
        Dim G As Integer = If(C_TYPE.Text.Trim = "Apply to GL Account", 4, 8)
        ' Lines with a zero gross are left out, which also keeps the percent division below from
        ' dividing by zero.
        Dim _MapCha As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Not row.IsNewRow AndAlso ToDouble(row.Cells(G).Value, P_DEC_AMT_FOR) <> 0).ToList
        Dim Left As Double = ToDouble(DisDol, P_DEC_AMT_FOR)
        _MapCha.ForEach(Sub(MasterRow)
                            Dim amt As Double = ToDouble(MasterRow.Cells(G).Value, P_DEC_AMT_FOR)
                            ' For example, DisDol 10 over three lines of 100 at 3.3333% gives
                            ' 3.33, 3.33 and, for the last line, 10 - 6.66 = 3.34. With DisDol 0
                            ' every line uses DisPer.
                            Dim disc_dol As Double = If(MasterRow Is _MapCha.Last AndAlso DisDol <> 0, Left, ToDouble(amt * DisPer / 100, P_DEC_AMT_FOR))
                            Left = ToDouble(Left - disc_dol, P_DEC_AMT_FOR)
                            ' The percent is worked back from the amount, so the last line's
                            ' percent shows its adjusted share.
                            MasterRow.Cells(G + 1).Value = ToDouble(disc_dol * 100 / amt, P_DEC_PER_SYS)
                            MasterRow.Cells(G + 2).Value = disc_dol
                            MasterRow.Cells(G + 3).Value = ToDouble(amt - disc_dol, P_DEC_AMT_FOR)
                        End Sub)
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Net is subtotal - line discounts + VAT - WHT. For example 1000 - 0 + 100 - 30 = 1070.00.
    ''' </summary>
    Public Sub Calculate_Master()
        ' Sub total and discount from the lines: gross 8 and discount 10 on item lines, 4 and 6 on
        ' account lines.
        Dim G As Integer = If(C_TYPE.Text.Trim = "Apply to GL Account", 4, 8)
        ' Unlike Insert_Detail, this counts rows with an empty first cell too.
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Not row.IsNewRow).ToList
        Dim tong_tien As Double = Lines.Sum(Function(r) ToDouble(r.Cells(G).Value, P_DEC_AMT_FOR))
        Dim tong As Double = Lines.Sum(Function(r) ToDouble(r.Cells(G + 2).Value, P_DEC_AMT_FOR))
        T_SUB.T_1.Text = ToDoubleFormat(tong_tien, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(tong, P_DEC_AMT_FOR)
        ' VAT and WHT are only reformatted here; Calculate_Tax is what sets them.
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim _Net As Double = ToDouble(tong_tien - tong + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) - ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' Uses the rate as typed, without Insert_Detail's fallback to 1.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(_Net * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(_Net, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' For example, a net of 1070 with 500 paid leaves a balance of 570.
        T_BAL.T_1.Text = ToDoubleFormat(_Net - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

    End Sub
    Public Sub Calculate_Tax()
        ' The lines ticked VAT (or WHT): their gross when tax comes before discount, else net.
        Dim G As Integer = If(C_TYPE.Text.Trim = "Apply to GL Account", 4, 8)
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Not row.IsNewRow).ToList
        ' With Tax_Bf_Disc, a line of 1000 with a 100 discount is taxed on 1000; otherwise it is
        ' taxed on 900.
        Dim Base As Func(Of DataGridViewRow, Double) = Function(row) ToDouble(row.Cells(G).Value, P_DEC_AMT_FOR) - If(Tax_Bf_Disc, 0, ToDouble(row.Cells(G + 2).Value, P_DEC_AMT_FOR))
        Dim tong_tax_vat As Double = Lines.Where(Function(row) ToBoolean(row.Cells("VAT").Value)).Sum(Base)
        Dim tong_tax_wht As Double = Lines.Where(Function(row) ToBoolean(row.Cells("WHT").Value)).Sum(Base)

        ' For example, a base of 900 at a VAT of 10 in TXT_HIDE(1) gives 90.00.
        Dim tax_vat As Double = ToDouble(tong_tax_vat * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        Dim tax_wht As Double = ToDouble(tong_tax_wht * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(tax_vat, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(tax_wht, P_DEC_AMT_FOR)
        ' Folds the new VAT and WHT into the net and balance.
        Calculate_Master()
    End Sub

End Class
