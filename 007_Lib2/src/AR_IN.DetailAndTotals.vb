' Keeps an invoice form's line grid, header totals and stored detail rows in step.
' Calculate_Detail reworks one row's amount, discount and net when a cell changes, and then calls
' Calculate_Master to roll all rows into subtotal, discount, total, home-currency total and
' balance. Insert_Detail rewrites the invoice's detail table from the grid and puts home-currency
' rounding leftovers on the last row. Pagination loads a stored invoice and ends with MyStatus and
' Calculate_Master. The grid's cell layout depends on the C_TYPE text, "General Item Sale" or
' "Apply to GL Account". Permission_Post and MyEditVendor return True when an action must be
' blocked.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
    Private WithEvents BTN_GRID As Button

    Public Function Permission_Post(Num As String) As Boolean
        ' Sums amount, app and discount over every payment line that points at this invoice,
        ' skipping payments whose header is Deleted; COALESCE gives 0 when there are none.
        Dim Dt As DataTable = GetTable("dorvolio_ar_py_det T1 LEFT JOIN dorvolio_ar_py T2 ON T1.var_id = T2.var_id", "COALESCE(SUM(T1.dou_amt + T1.dou_app + T1.dou_disc), 0)", Nothing, {"T1.var_docid", "=", Num, "AND", "T2.var_status", "<>", "Deleted"}, Nothing, Nothing)
        If Dt.Rows.Count > 0 Then
            Dim Tot_Paid As Double = ToDouble(Dt(0)(0), P_DEC_AMT_FOR)
            Dim Tot_Ori As Double = ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)

            ' Blocks only when something is paid and payments exceed the invoice total, e.g. 1200
            ' paid against 1000. A True result means the operation is refused.
            If Tot_Paid > 0.0 And Tot_Paid > Tot_Ori Then
                MsgBox("- Total Payment : " & ToDoubleFormat(Tot_Paid, 2) & " is bigger than" & vbNewLine &
                       "- Original Amount : " & ToDoubleFormat(Tot_Ori, 2) & vbNewLine &
                       "Operation not allowed!", vbExclamation, AppMsg)
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes the lines of invoice Num: each line with its share of the header VAT and ST (the last
    ''' ticked line takes what is left) and its home amounts; what the rounding of the lines leaves of
    ''' the home discount, VAT and ST goes to the last line.
    ''' </summary>
    Public Sub Insert_Detail(Num As String)
        ' Rows are rebuilt from scratch, so nothing from an earlier save stays in the in-memory
        ' table.
        Ds.Tables(0).Rows.Clear()
        ' A rate of zero, a negative rate or one that doesn't parse to a positive value counts as
        ' 1, so home amounts equal foreign amounts.
        Dim Rate_1 As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) Not A.IsNewRow).ToList
        ' LastVatRow and LastWhtRow are Nothing when no line has that box ticked. The three Fun
        ' fields start as the header amounts converted at the rate, e.g. discount 50 at 4100 gives
        ' 205000.
        Dim S As New DetailState With {.Owner = Me, .Num = Num, .Rate = Rate_1,
                             .VatLeft = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), .WhtLeft = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                             .LastVatRow = Lines.Where(Function(A) ToBoolean(A.Cells("VAT").Value)).LastOrDefault, .LastWhtRow = Lines.Where(Function(A) ToBoolean(A.Cells("WHT").Value)).LastOrDefault,
                             .DiscFunLeft = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate_1, P_DEC_AMT_FUN),
                             .VatFunLeft = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate_1, P_DEC_AMT_FUN),
                             .WhtFunLeft = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate_1, P_DEC_AMT_FUN)}
        ' LastLine starts at the highest Line value in the grid, rounded to whole numbers, or 0
        ' for an empty grid.
        Dim P As New DetailState.DetailWriter With {.State = S, .LastLine = CInt(Lines.Select(Function(A) ToDouble(A.Cells("Line").Value, 0)).DefaultIfEmpty(0).Max)}
        ' Any type text other than "Apply to GL Account" takes the item-line path. Both paths
        ' share P and S, so the leftovers carry from one row to the next in grid order.
        Lines.ForEach(If(C_TYPE.Text.Trim = "Apply to GL Account", New Action(Of DataGridViewRow)(AddressOf P.AddAccountLine), AddressOf P.AddItemLine))
        Dim Last As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault
        ' With an empty grid there is no row to absorb leftovers. The delete below still runs, so
        ' the invoice ends with no detail rows.
        If Last IsNot Nothing Then
            ' Whatever the writer left in the Fun fields is added here, so the lines sum to the
            ' converted header amounts.
            Last("dou_fundisdol") = ToDouble(ToDouble(Last("dou_fundisdol")) + S.DiscFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol") = ToDouble(ToDouble(Last("dou_funtaxdol")) + S.VatFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol1") = ToDouble(ToDouble(Last("dou_funtaxdol1")) + S.WhtFunLeft, P_DEC_AMT_FUN)
            ' Net is recomputed because the discount just changed. For example, sub 1000 with
            ' discount 97 plus a leftover of 3 gives discount 100 and net 900.
            Last("dou_funnet") = ToDouble(ToDouble(Last("dou_funsub")) - ToDouble(Last("dou_fundisdol")), P_DEC_AMT_FUN)
        End If

        ' Old rows are deleted before the update inserts the new ones. Reversing the order would
        ' delete the rows just written.
        DeleteTable("dorvolio_ar_in_det", {"var_id", "=", Num})
        ' Creating the builder attaches generated insert commands to the adapter, which Update
        ' needs even though cb is never read.
        Dim cb As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub


    Public Sub Pagination(Num As String, Type As String)
        ' Nothing on the form changes when no invoice with this id exists.
        If Exist("dorvolio_ar_in", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            ' This local Ds is separate from the form-level Ds that Insert_Detail fills.
            Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", {"P1", "AR-IN", "P2", Type, "P3", Num})
            ' Detail, in the grid's column order
            DGV.Rows.Clear()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(F) AddLoaded(F.ItemArray))
            ' Calculate remaining amount
            T_SA.Text = ""
            ' The first cell of the procedure's second result, if that result has a row, fills
            ' T_SA; otherwise T_SA stays empty.
            If Ds.Tables(1).Rows.Count > 0 Then T_SA.Text = Ds.Tables(1)(0)(0)
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
            L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
            L_WHT.Text = "ST (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"
            ' The paid figure is stored before Calculate_Master runs, so the balance computed
            ' there subtracts it.
            Dim Paid As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", {"P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(Paid, P_DEC_AMT_FOR)
            ' Visible
            MyCurrency(3)
            MyStatus()
            Calculate_Master()
            MyAttachFile("AR_IN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

    Public Sub Prefix()
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM", New Object() {}).Tables(0)
        ' CopyToDataTable throws when no row has Module Id "04", so the procedure must return at
        ' least one such row.
        C_PREFIX.DataSource = DT.Rows.Cast(Of DataRow).Where(Function(A) A.Item("Module Id").ToString = "04").CopyToDataTable()
        C_PREFIX.DisplayMember = "Format" : C_PREFIX.ValueMember = "Module Id"
        ' The default prefix depends on the current user UID.
        C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", {"P1", UID, "P2", "AR-IN"})
    End Sub

    Public Sub Prefix_Refresh(Cmb As ComboBox)
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM", New Object() {}).Tables(0)
        ' The typed text is saved first because resetting DataSource replaces the combo's text. It
        ' is restored afterwards.
        Dim Txt As String = Cmb.Text.Trim
        Cmb.DataSource = DT.Rows.Cast(Of DataRow).Where(Function(A) A.Item("Module Id").ToString = "04").CopyToDataTable()
        Cmb.DisplayMember = "Format" : Cmb.ValueMember = "Module Id" : Cmb.Text = Txt : Cmb.SelectAll()
    End Sub

    Public Sub MyStatus()
        C_PREFIX.Enabled = False
        ' Everything starts disabled, so a status other than OPEN or POSTED leaves every listed
        ' menu item off.
        EnableCtrl(False, M_SAVE, M_DELETE, M_PAID, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2,
                   M_VIEW, M_ATTACH, M_GEN, M_PMT_SCH, M_TST)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PAID, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH, M_GEN)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                ' Posted invoices lose Save and Delete but gain view, payment schedule, TST and
                ' the second action.
                EnableCtrl(True, M_PAID, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH, M_GEN, M_PMT_SCH, M_TST)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
        ' This check runs after the status switch, so the second type always has M_GEN off,
        ' whatever the status.
        If C_TYPE.SelectedIndex = 1 Then
            M_GEN.Enabled = False
        End If
    End Sub

    Public Function MyEditVendor(Optional DEL As Integer = 0) As Boolean
        Dim Str As String = GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", {"P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", T_CUS.Text.Trim, "P4", DEL})
        ' An empty result means no other document uses this invoice, so the change or delete may
        ' go ahead.
        If Str = "" Then Return False
        If DEL = 1 Then
            MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & Str, MsgBoxStyle.Exclamation, AppMsg)
        Else
            MsgBox("You cannot change customer because it used in:" & vbNewLine & Str, MsgBoxStyle.Exclamation, AppMsg)
        End If
        Return True
    End Function

    Public Function MyDefUomAndPrice(P3 As String, P4 As String) As List(Of Object)
        ' Reads the row holding the current cell, so DGV.CurrentCell must be set.
        Dim Dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
        Dim L As New List(Of Object)
        ' P6 packs currency, cells 26–28 as text and cells 29 and 36 rounded to whole numbers into
        ' one semicolon-separated string.
        Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", {"P1", "AR-IN", "P2", T_CUS.Text.Trim, "P3", P3, "P4", P4, "P5", T_PRI_COD.Text.Trim _
                                                   , "P6", T_CUR.Text.Trim & ";" & NullOK(Dr.Cells(26).Value).Trim & ";" & NullOK(Dr.Cells(27).Value).Trim _
                                                   & ";" & NullOK(Dr.Cells(28).Value).Trim & ";" & ToDouble(Dr.Cells(29).Value, 0) & ";" & ToDouble(Dr.Cells(36).Value, 0)})
        ' When the first result is empty, the list holds only the scalar, so callers cannot rely
        ' on index 1.
        If Ds.Tables(0).Rows.Count > 0 Then L.Add(Ds.Tables(0)(0))
        If Ds.Tables(1).Rows.Count > 0 Then L.Add(Ds.Tables(1)(0)(0)) Else L.Add(0)
        Return L
    End Function

    Public Sub Calculate_Detail(ColInd As Integer, RowInd As Integer)
        Dim Dr = DGV.Rows(RowInd)
        If Not Dr.IsNewRow Then
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    ' Calculate by qty * cost
                    Dim Qty As Double = ToDouble(Dr.Cells(6).Value, P_DEC_QTY_FOR)
                    Dim Cost As Double = ToDouble(Dr.Cells(7).Value, P_DEC_COST_FOR)
                    Dim Amt As Double = ToDouble(Qty * Cost, P_DEC_AMT_FOR)
                    If ColInd = 8 Then
                        ' Editing the amount back-computes unit cost, e.g. 150.00 over qty 4 gives
                        ' 37.5; a quantity of zero leaves the cost as it is.
                        If Qty <> 0 Then Dr.Cells(7).Value = ToDouble(ToDouble(Dr.Cells(8).Value, P_DEC_AMT_FOR) / Qty, P_DEC_COST_FOR)
                        Amt = ToDouble(Dr.Cells(8).Value, P_DEC_AMT_FOR)
                        ' P_DisPct or P_DisDol
                    Else
                        Dr.Cells(8).Value = Amt
                    End If
                    Dim Dol As Double = 0
                    If Amt <> 0 Then
                        ' Editing the discount amount back-computes the percent. For example, 15
                        ' off an amount of 200 gives 7.5.
                        If ColInd = 10 Then ' P_Dol change
                            Dr.Cells(9).Value = ToDouble(ToDouble(Dr.Cells(10).Value, P_DEC_AMT_FOR) * 100.0 / Amt, P_DEC_PER_SYS)
                            Dol = ToDouble(Dr.Cells(10).Value, P_DEC_AMT_FOR)
                        Else ' P_Pct change
                            Dol = ToDouble(ToDouble(Dr.Cells(9).Value, P_DEC_PER_SYS) / 100.0 * Amt, P_DEC_AMT_FOR)
                            Dr.Cells(10).Value = Dol
                        End If
                    Else
                        Dr.Cells(10).Value = 0.0
                    End If
                    Dr.Cells(11).Value = ToDouble(Amt - Dol, P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    ' Account layout: 4 amount, 5 discount percent, 6 discount amount, 7 net.
                    ' Dis_Pct holds the discount amount, not a percent.
                    Dim ToTal_Amt As Double = ToDouble(Dr.Cells(4).Value, P_DEC_AMT_FOR)
                    Dim Dis_Pct As Double = 0, Dis_Dol As Double = 0
                    If ToTal_Amt <> 0 Then
                        If ColInd = 6 Then ' P_Dol change
                            Dr.Cells(5).Value = ToDouble(ToDouble(Dr.Cells(6).Value, P_DEC_AMT_FOR) * 100.0 / ToTal_Amt, P_DEC_PER_SYS)
                            Dis_Pct = ToDouble(Dr.Cells(6).Value, P_DEC_AMT_FOR)
                        Else ' P_Pct change
                            Dis_Pct = ToDouble(ToDouble(Dr.Cells(5).Value, P_DEC_PER_SYS) / 100.0 * ToTal_Amt, P_DEC_AMT_FOR)
                            Dr.Cells(6).Value = Dis_Pct
                        End If
                    Else
                        Dr.Cells(6).Value = 0.0
                    End If
                    ' Dis_Dol stays 0, so the net is amount minus discount, e.g. 500 − 25 = 475.
                    Dr.Cells(7).Value = ToDouble(ToTal_Amt - Dis_Pct + Dis_Dol, P_DEC_AMT_FOR)
                Case Else
            End Select
            ' Header totals are refreshed for every non-new row, whatever the type.
            Calculate_Master()
        End If
    End Sub

    Public Sub Calculate_Detail_Again_Disc(Type As String, DisPer As Double, DisDol As Double, DT As DataTable)
        ' Re calculate if had change discount: the header discount spread over the lines, the last
        ' line taking what is left
        Dim K As New DiscountSpread With {.DiscPercent = DisPer, .DiscRemaining = DisDol, .ExcludedItems = DT, .SaleType = Type, .Owner = Me,
                             .RowList = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) Not A.IsNewRow).ToList}
        ' One K instance visits the rows in grid order, so whatever it keeps, such as
        ' DiscRemaining, carries from row to row.
        K.RowList.ForEach(AddressOf K.ApplyDiscount)
    End Sub

    Public Sub Calculate_Master()
        Dim Sub_Amt As Double, Dis_Amt As Double
        Dim Tot As Double
        Dim M As New AmountAndDiscSums With {.Owner = Me}
        Dim Det As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) Not A.IsNewRow).ToList
        Select Case C_TYPE.Text.Trim
            ' A type matching neither case adds no rows into M.
            Case "General Item Sale" : Det.ForEach(AddressOf M.SumItemRow)
            Case "Apply to GL Account" : Det.ForEach(AddressOf M.SumAccountRow)
        End Select
        Sub_Amt = M.TotalAmount : Dis_Amt = M.TotalDisc
        T_SUB.T_1.Text = ToDoubleFormat(Sub_Amt, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(Dis_Amt, P_DEC_AMT_FOR)
        ' VAT and ST are not derived from the lines here. They are only reformatted to the
        ' foreign-amount precision before being added in.
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' For example, sub 1000 − discount 50 + VAT 95 + ST 10 gives 1055.
        Tot = ToDouble(Sub_Amt - Dis_Amt + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' A rate of zero or less is treated as 1, as when the invoice is saved; e.g. 1120 at 4100
        ' gives 4592000.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(Tot * If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(Tot, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' The balance uses the paid figure in T_PAID, e.g. 1055 − 300 = 755.
        T_BAL.T_1.Text = ToDoubleFormat(Tot - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub
End Class
