' Imports sale invoice entries and checks import rows against reference tables, with progress
' shown on the owning form. ImportEntry collects every import row that shares the current Entry No
' and sums them through EntryTotals. It then derives SCT and VAT, converts the totals by the
' exchange rate, adds the converted discount and taxes into account rows, and appends one header
' row. The Boolean checks each take one import row, so they can be passed with AddressOf to LINQ
' filters. The progress methods share RecordCount and EndIndex with the form's bar and labels.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class SYS_IE
    Inherits Form
    Partial Friend Class SaleInvoiceImportContext
        Sub ImportEntry(ByVal r As DataRow)
            Dim scope As New ItemScope
            scope.Row = r
            Dim totals As New ItemScope.EntryTotals
            totals.Context = Me
            totals.Holder = scope
            With scope.Row
                ' An earlier failure sets HasErrors, and every later call then returns before
                ' touching any table.
                If HasErrors = True Then Exit Sub
                Dim currencyCode As String = Nothing
                ' If the customer or its currency is not found, DefaultPrice, AmountDecimals and
                ' DefaultRate keep the values left by the previous entry.
                CurrentRow = DataSet.Tables(1).Rows.Find(.Item("Customer ID"))
                If IsNothing(CurrentRow) = False Then
                    currencyCode = CurrentRow.Item("var_cur")
                    CurrencyRow = DataSet.Tables(7).Rows.Find(currencyCode)
                    If IsNothing(CurrencyRow) = False Then
                        DefaultPrice = CurrencyRow.Item("int_price")
                        AmountDecimals = CurrencyRow.Item("int_amt")
                        DefaultRate = CurrencyRow.Item("int_rate")
                    End If
                End If
                ' Every row with the same Entry No is gathered, so a multi-line invoice is
                ' totalled and written as one entry.
                totals.EntryRows = EntriesTable.Rows.Cast(Of DataRow)().Where(AddressOf totals.IsSameEntry).ToList
                If SysNegative() Then
                    Dim saver As New ItemScope.EntryTotals.EntryRowSaver
                    saver.Owner = Me
                    ' The table is cleared before writing, so the adapter update sends only this
                    ' entry's detail rows.
                    Owner._dataSet.Tables(2).Rows.Clear()
                    saver.Index = 1
                    totals.EntryRows.ForEach(AddressOf saver.WriteDetail)
                    ' MySqlCommandBuilder generates the insert, update and delete commands that
                    ' the adapter's Update needs for this table.
                    Dim builder As New MySqlCommandBuilder(Owner._dataAdapters(2)) : Owner._dataAdapters(2).Update(Owner._dataSet.Tables(2))
                    ' When SysNegativeMsg returns True, the entry is flagged as failed and nothing
                    ' is added to the header or account tables.
                    If SysNegativeMsg("AR-IN", NullOK(.Item("Entry No")), "SAVE") = True Then HasErrors = True : Exit Sub
                End If
                totals.FirstRow = totals.EntryRows.Where(AddressOf SYS_IE.IsFirstRowCandidate).LastOrDefault
                totals.ExchangeRate = ToDoubleNoRound(.Item("Exchange Rate"))
                totals.EntryRows.ForEach(AddressOf totals.AccumulateEntryRow)
                totals.VatPercent = ToDouble(.Item("VAT %"), P_DEC_PER_SYS)
                totals.DiscountRate = ToDouble(.Item("SCT %"), P_DEC_PER_SYS)
                ' SCT is the rounded net of the SCT-flagged rows times the rate, for example (1000
                ' - 100) * 10 / 100 = 90.
                totals.RemainingDiscountAmount = ToDouble((ToDouble(totals.SctSubTotal - totals.SctDiscount, AmountDecimals) * totals.DiscountRate / 100), AmountDecimals)
                ' The VAT base includes the SCT amount, so with the same rows and 10 % VAT the
                ' result is (900 + 90) * 10 / 100 = 99.
                totals.RemainingVatAmount = ToDouble((ToDouble(totals.VatSubTotal - totals.VatDiscount + totals.RemainingDiscountAmount, AmountDecimals) * totals.VatPercent / 100), AmountDecimals)
                ' Continuing the example with every row flagged for both taxes: 1000 - 100 + 99 +
                ' 90 = 1089.
                Dim netTotal As Double = ToDouble(totals.SubTotal - totals.TotalDiscount + totals.RemainingVatAmount + totals.RemainingDiscountAmount, AmountDecimals)
                ' Functional-currency amounts are the entry amounts times the exchange rate,
                ' rounded to RateDecimals instead of AmountDecimals.
                Dim funSubTotal As Double = ToDouble(totals.SubTotal * totals.ExchangeRate, RateDecimals)
                Dim funDiscount As Double = ToDouble(totals.TotalDiscount * totals.ExchangeRate, RateDecimals)
                Dim funVat As Double = ToDouble(totals.RemainingVatAmount * totals.ExchangeRate, RateDecimals)
                Dim funSct As Double = ToDouble(totals.RemainingDiscountAmount * totals.ExchangeRate, RateDecimals)
                Dim funTotal As Double = ToDouble(netTotal * totals.ExchangeRate, RateDecimals)
                ' From here VatSubTotal and SctSubTotal hold the VAT and SCT amounts, not their
                ' bases, and the header row receives these values.
                totals.DiscountInDollars = funDiscount : totals.TaxInDollars = funVat : totals.SctInDollars = funSct : totals.VatSubTotal = totals.RemainingVatAmount : totals.SctSubTotal = totals.RemainingDiscountAmount : totals.LineSequence = 1
                totals.EntryRows.ForEach(AddressOf totals.AddItemRow)
                ' The three checks below read the totals after AddItemRow has run for every row,
                ' so they see any change that method makes.
                If totals.DiscountInDollars <> 0 Then
                    Dim discountRow As DataRow = AccountsTable.Rows.Cast(Of DataRow)().Where(AddressOf SYS_IE.IsDiscountAccountRow).LastOrDefault
                    If IsNothing(discountRow) = False Then
                        ' The converted discount is added to the last matching account row, and
                        ' its net is recomputed as its subtotal minus its accumulated discount.
                        discountRow.Item("dou_fundisdol") = ToDouble(discountRow.Item("dou_fundisdol") + totals.DiscountInDollars, RateDecimals)
                        discountRow.Item("dou_funnet") = ToDouble(discountRow.Item("dou_funsub") - discountRow.Item("dou_fundisdol"), RateDecimals)
                    End If
                End If
                If totals.TaxInDollars <> 0 Then
                    Dim vatRow As DataRow = AccountsTable.Rows.Cast(Of DataRow)().Where(AddressOf SYS_IE.IsVatAccountRow).LastOrDefault
                    If IsNothing(vatRow) = False Then vatRow.Item("dou_funtaxdol") = ToDouble(vatRow.Item("dou_funtaxdol") + totals.TaxInDollars, RateDecimals)
                End If
                If totals.SctInDollars <> 0 Then
                    Dim sctRow As DataRow = AccountsTable.Rows.Cast(Of DataRow)().Where(AddressOf SYS_IE.IsSctAccountRow).LastOrDefault
                    If IsNothing(sctRow) = False Then sctRow.Item("dou_funtaxdol1") = ToDouble(sctRow.Item("dou_funtaxdol1") + totals.SctInDollars, RateDecimals)
                End If
                ' Values are positional, so their order must match HeaderTable's column order. The
                ' user id and the current time each appear twice, and the two date texts must be
                ' parseable by CDate.
                HeaderTable.Rows.Add(.Item("Entry No"), .Item("Type"), .Item("Customer ID"), .Item("Employee ID"), .Item("Price Code"),
                             .Item("Class ID"), .Item("Term"), .Item("Reference"), .Item("Remark"), .Item("PO Number"), .Item("Quotation / SO Number"), .Item("Ship To Address ID"), .Item("Ship To Address"), .Item("Prefix ID"), UID, UID, Now, Now, CDate(.Item("Date (dd-MMM-YYYY)")), CDate(.Item("Due Date (dd-MMM-YYYY)")), totals.SubTotal,
                             ToDouble(.Item("Discount %"), P_DEC_PER_SYS), totals.TotalDiscount, totals.VatPercent, totals.VatSubTotal, totals.DiscountRate, totals.SctSubTotal, netTotal, currencyCode, totals.ExchangeRate, ShownRate(currencyCode, totals.ExchangeRate), funSubTotal, funDiscount, funVat, funSct, funTotal)
            End With : End Sub
        Function IsNewOpenEntry(ByVal r As DataRow) As Boolean
            Dim filter As New OpenEntryFilter
            filter.EntryRow = r
            With filter.EntryRow
                ' Because And does not short-circuit, both lookups always run. The composite Find
                ' needs Tables(0) to have a two-column primary key of entry number and status.
                Return IsNothing(DataSet.Tables(0).Rows.Cast(Of DataRow)().Where(AddressOf filter.MatchesVarId).FirstOrDefault) = False And IsNothing(DataSet.Tables(0).Rows.Find({.Item("Entry No"), "Open"}))
            End With : End Function
        Function IsTypeIncluded(ByVal r As DataRow) As Boolean
            ' Returns True when the row's Type is not one of ColumnNames.
            Return Not ColumnNames.Contains(NullOK(r.Item("Type")))
        End Function
        Function IsCustomerMissing(ByVal r As DataRow) As Boolean
            ' DataRowCollection.Find searches by primary key, so it throws if the table has none.
            Return IsNothing(DataSet.Tables(1).Rows.Find(r.Item("Customer ID")))
        End Function
        Function IsEmployeeMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(DataSet.Tables(10).Rows.Find(r.Item("Employee ID")))
        End Function
        Function IsPriceCodeMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(DataSet.Tables(11).Rows.Find(r.Item("Price Code")))
        End Function
        Function IsClassMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(DataSet.Tables(2).Rows.Find(r.Item("Class ID")))
        End Function
        Function IsTermMissing(ByVal r As DataRow) As Boolean
            ' A blank Term is accepted, and only a non-blank term that is absent from Tables(9)
            ' counts as missing.
            Return (NullOK(r.Item("Term")) <> "" And IsNothing(DataSet.Tables(9).Rows.Find(r.Item("Term"))) = True)
        End Function
        Function IsLocationMissing(ByVal r As DataRow) As Boolean
            Dim filter As New LocationFilter
            filter.EntryRow = r
            ' A location counts as missing only when LineTable has a row matching MatchesSaleItem
            ' and the Location ID is absent from Tables(4).
            Return (IsNothing(LineTable.Rows.Cast(Of DataRow)().Where(AddressOf filter.MatchesSaleItem).FirstOrDefault) = False And IsNothing(DataSet.Tables(4).Rows.Find(filter.EntryRow.Item("Location ID"))) = True)
        End Function
        Function IsLineClassMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(DataSet.Tables(2).Rows.Find(r.Item("Class ID")))
        End Function
        Function IsAccountMissing(ByVal r As DataRow) As Boolean
            Dim filter As New AccountFilter
            filter.EntryRow = r
            ' As with locations, an account is reported missing only when LineTable has a row that
            ' MatchesGlAccount accepts.
            Return (IsNothing(LineTable.Rows.Cast(Of DataRow)().Where(AddressOf filter.MatchesGlAccount).FirstOrDefault) = False) And
                IsNothing(DataSet.Tables(3).Rows.Find(filter.EntryRow.Item("Account ID")))
        End Function
        Function IsItemMissing(ByVal r As DataRow) As Boolean
            Dim filter As New ItemFilter
            filter.EntryRow = r
            Return (IsNothing(LineTable.Rows.Cast(Of DataRow)().Where(AddressOf filter.MatchesSaleItemRow).FirstOrDefault) = False) And
                IsNothing(DataSet.Tables(5).Rows.Find(filter.EntryRow.Item("Item ID")))
        End Function
        Function IsItemUomMissing(ByVal r As DataRow) As Boolean
            Dim filter As New ItemUomFilter
            filter.EntryRow = r
            ' Item and unit are looked up together, so Tables(6) needs a two-column key in that
            ' order.
            Return (IsNothing(LineTable.Rows.Cast(Of DataRow)().Where(AddressOf filter.MatchesSaleItemEntry).FirstOrDefault) = False) And
                IsNothing(DataSet.Tables(6).Rows.Find({filter.EntryRow.Item("Item ID"), filter.EntryRow.Item("Uom ID")}))
        End Function
        Sub ResetProgress()
            Owner.ProgressIndicator.Value = 0 : Owner.ProgressIndicator.Maximum = RecordCount
        End Sub
        Sub ResetProgressBar()
            Owner.ProgressIndicator.Value = 0 : Owner.ProgressIndicator.Maximum = RecordCount
        End Sub
        Sub AdvanceProgress(ByVal r As DataRow)
            ' BeginInvoke posts the label update to the UI thread without waiting, so it reads
            ' EndIndex when it runs. SetAdded throws unless the row's state is Unchanged. The
            ' one-millisecond sleep gives the UI thread time to run posted updates.
            Owner.BeginInvoke(New UiCallback(AddressOf UpdateProgressLabel)) : EndIndex += 1 : r.SetAdded() : Threading.Thread.Sleep(1)
        End Sub
        Sub UpdateProgressLabel()
            ' The bar stops one step short of RecordCount here, and FinishProgressLabel fills it.
            ' For example, RecordCount 200 with EndIndex 51 shows "50 of 200" and 25 %.
            If Owner.ProgressIndicator.Value < RecordCount - 1 Then
                Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & CStr(EndIndex - 1) & " of " & RecordCount & " records"
                Owner.PercentLabel.Text = ((EndIndex - 1) * 100 / RecordCount).ToString("0.##") & " %"
                Owner.ProgressIndicator.Value += 1
            End If
        End Sub
        Sub FinishProgressLabel()
            Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & CStr(EndIndex - 1) & " of " & RecordCount & " records"
            ' With RecordCount zero, the percentage is a floating-point division by zero, which
            ' gives NaN or infinity instead of an exception.
            Owner.PercentLabel.Text = ((EndIndex - 1) * 100 / RecordCount).ToString("0.##") & " %" : Owner.ProgressIndicator.Value = Owner.ProgressIndicator.Maximum
        End Sub
        Partial Friend Class ItemScope
            ''' <summary>
            ''' Holds the import row whose Entry No selects the rows to total.
            ''' </summary>
            Public Row As DataRow
            Partial Friend Class EntryTotals
                ''' <summary>
                ''' Amounts ending in InDollars are the exchange-rate-converted figures that
                ''' ImportEntry adds into account rows.
                ''' </summary>
                Public DiscountInDollars, TaxInDollars, SctInDollars As Double, EntryRows As List(Of DataRow), LineSequence As Integer, ExchangeRate As Double, FirstRow As DataRow
                Public TotalDiscount, VatDiscount, SctDiscount, SubTotal, VatSubTotal, SctSubTotal, RemainingVatAmount, VatPercent, RemainingDiscountAmount, DiscountRate As Double
                Public Holder As ItemScope, Context As SaleInvoiceImportContext
                Function IsSameEntry(ByVal r1 As DataRow) As Boolean
                    ' Matches are by exact Entry No text, so the current row itself is always
                    ' included.
                    Return NullOK(r1.Item("Entry No")) = NullOK(Holder.Row.Item("Entry No"))
                End Function
                Sub AccumulateEntryRow(ByVal r1 As DataRow)
                    With r1
                        ' Each addition is rounded to the currency's amount decimals, so rounding
                        ' happens per row and not once at the end.
                        SubTotal = ToDouble(SubTotal + ToDouble(.Item("Sub Total"), Context.AmountDecimals), Context.AmountDecimals)
                        TotalDiscount = ToDouble(TotalDiscount + ToDouble(.Item("Discount $"), Context.AmountDecimals), Context.AmountDecimals)
                        ' A row can be flagged for both VAT and SCT and is then counted in both
                        ' bases. Either way it always counts toward SubTotal and TotalDiscount.
                        If ToBoolean(.Item("VAT (0 OR 1)")) = True Then
                            VatSubTotal = ToDouble(VatSubTotal + ToDouble(.Item("Sub Total"), Context.AmountDecimals), Context.AmountDecimals)
                            VatDiscount = ToDouble(VatDiscount + ToDouble(.Item("Discount $"), Context.AmountDecimals), Context.AmountDecimals)
                        End If
                        If ToBoolean(.Item("SCT (0 OR 1)")) = True Then
                            SctSubTotal = ToDouble(SctSubTotal + ToDouble(.Item("Sub Total"), Context.AmountDecimals), Context.AmountDecimals)
                            SctDiscount = ToDouble(SctDiscount + ToDouble(.Item("Discount $"), Context.AmountDecimals), Context.AmountDecimals)
                        End If
                    End With
                End Sub
            End Class
        End Class
    End Class
End Class
