' Builds the line and header records for imported sale invoices and credit notes. For sale
' invoices, AddItemRow turns each source row into an AccountsTable line. It spreads the entry's
' SCT and VAT over the flagged rows by rate, with FirstRow taking the leftover, converts the
' amounts to base currency and draws down running base totals, while EntryRowSaver writes matching
' stock-check rows. The small filter classes are predicates that pick an entry's rows by Entry No
' or var_id and line Type, and ImportRowState reports progress and removes rows. For credit notes,
' the Is… checks screen header rows against lookup tables, and ImportInvoice derives header totals
' from line sums, adjusts fund account rows and adds the header row.
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class SaleInvoiceImportContext

        Partial Friend Class ItemScope

            Partial Friend Class EntryTotals

                ''' <summary>
                ''' Builds one AccountsTable line from source row r1. Price, subtotal and discount
                ''' come straight from the row, while SCT and VAT are shares of entry-level pools,
                ''' given by rate to the flagged rows. FirstRow takes whatever is still in
                ''' RemainingDiscountAmount or RemainingVatAmount at the moment it is processed.
                ''' Each call also lowers the base-currency running totals and advances
                ''' LineSequence.
                ''' </summary>
                Public Sub AddItemRow(r1 As DataRow)

                    Dim grandTotal As Double = ToDouble(r1("Grand Total"), Context.AmountDecimals)
                    Dim linePrice, lineSubTotal, lineDiscountPercent, lineDiscountAmount, lineVatPercent, lineVatAmount, lineSctPercent, lineSctAmount As Double
                    Dim basePrice, baseSubTotal, baseDiscount, baseVat, baseSct As Double
                    ' A zero grand total makes every line amount zero and leaves the base amounts
                    ' at their default 0, so neither the SCT/VAT pools nor the base running totals
                    ' change for this row.
                    If grandTotal = 0 Then
                        linePrice = 0
                        lineSubTotal = 0
                        lineDiscountPercent = 0
                        lineDiscountAmount = 0
                        lineVatPercent = 0
                        lineVatAmount = 0
                        lineSctPercent = 0
                        lineSctAmount = 0
                    Else
                        linePrice = ToDouble(r1("Price"), Context.AmountDecimals)
                        lineSubTotal = ToDouble(r1("Sub Total"), Context.AmountDecimals)
                        lineDiscountPercent = ToDouble(r1("Discount %"), P_DEC_PER_SYS)
                        lineDiscountAmount = ToDouble(r1("Discount $"), Context.AmountDecimals)
                        ' A row gets SCT only when FirstRow is set and the row's SCT flag is true.
                        ' FirstRow is recognised by its position in EntryRows, not by comparing
                        ' values.
                        If Not IsNothing(FirstRow) And ToBoolean(r1("SCT (0 OR 1)")) = True Then
                            If EntryRows.IndexOf(r1) = EntryRows.IndexOf(FirstRow) Then
                                ' FirstRow receives the whole remaining SCT pool, and its percent
                                ' is recomputed from that amount; e.g. 7.5 left on a grand total
                                ' of 50 gives 15 %. This is the rounding balance only if the other
                                ' flagged rows were processed before it.
                                lineSctPercent = ToDouble(RemainingDiscountAmount * 100 / grandTotal, P_DEC_PER_SYS)
                                lineSctAmount = RemainingDiscountAmount
                            Else
                                ' Other flagged rows use the entry rate and draw from the pool:
                                ' DiscountRate 10 on a grand total of 100 gives 10, and
                                ' RemainingDiscountAmount drops by 10.
                                lineSctPercent = DiscountRate
                                lineSctAmount = ToDouble(lineSctPercent / 100 * grandTotal, Context.AmountDecimals)
                                RemainingDiscountAmount = ToDouble(RemainingDiscountAmount - lineSctAmount, Context.AmountDecimals)
                            End If
                        Else
                            lineSctPercent = 0
                            lineSctAmount = 0
                        End If
                        ' VAT is split the same way using RemainingVatAmount and VatPercent. SCT
                        ' must be computed first because its amount is part of the VAT base.
                        If Not IsNothing(FirstRow) And ToBoolean(r1("VAT (0 OR 1)")) = True Then
                            If EntryRows.IndexOf(r1) = EntryRows.IndexOf(FirstRow) Then
                                lineVatPercent = ToDouble(RemainingVatAmount * 100 / (grandTotal + lineSctAmount), P_DEC_PER_SYS)
                                lineVatAmount = RemainingVatAmount
                            Else
                                lineVatPercent = VatPercent
                                ' VAT is charged on the line total plus its SCT: VatPercent 10 on
                                ' 100 with 10 SCT gives 11.
                                lineVatAmount = ToDouble(lineVatPercent / 100 * (grandTotal + lineSctAmount), Context.AmountDecimals)
                                RemainingVatAmount = ToDouble(RemainingVatAmount - lineVatAmount, Context.AmountDecimals)
                            End If
                        Else
                            lineVatPercent = 0
                            lineVatAmount = 0
                        End If
                        ' Base amounts are line amounts times ExchangeRate, rounded to
                        ' Context.RateDecimals; e.g. a price of 20 at rate 4000 gives 80000.
                        basePrice = ToDouble(linePrice * ExchangeRate, Context.RateDecimals)
                        baseSubTotal = ToDouble(lineSubTotal * ExchangeRate, Context.RateDecimals)
                        baseDiscount = ToDouble(lineDiscountAmount * ExchangeRate, Context.RateDecimals)
                        baseVat = ToDouble(lineVatAmount * ExchangeRate, Context.RateDecimals)
                        baseSct = ToDouble(lineSctAmount * ExchangeRate, Context.RateDecimals)
                        ' This line's base discount, VAT and SCT are taken off DiscountInDollars,
                        ' TaxInDollars and SctInDollars, so after all rows these hold whatever the
                        ' lines did not cover.
                        DiscountInDollars = ToDouble(DiscountInDollars - baseDiscount, Context.RateDecimals)
                        TaxInDollars = ToDouble(TaxInDollars - baseVat, Context.RateDecimals)
                        SctInDollars = ToDouble(SctInDollars - baseSct, Context.RateDecimals)
                    End If
                    ' Values must follow AccountsTable's column order. LineSequence fills two
                    ' columns, the item column holds the account on a GL account line, and the
                    ' last value is base subtotal less base discount.
                    Context.AccountsTable.Rows.Add(r1("Entry No"), LineSequence, If(NullOK(r1("Item ID")) = "", r1("Account ID"), r1("Item ID")), r1("Description"), r1("Location ID"), r1("Class ID"), r1("Uom ID"), ToDouble(r1("Quantity"), Context.ErrorCount), linePrice, ToDouble(r1("Comparative Price"), Context.DefaultPrice), lineSubTotal, lineDiscountPercent, lineDiscountAmount, lineVatPercent, lineVatAmount, lineSctPercent, lineSctAmount, grandTotal, ToDouble(r1("FOC"), Context.ErrorCount), ToBoolean(r1("VAT (0 OR 1)")), ToBoolean(r1("SCT (0 OR 1)")), LineSequence, basePrice, baseSubTotal, baseDiscount, baseVat, baseSct, ToDouble(baseSubTotal - baseDiscount, Context.RateDecimals))
                    ' Advanced for every row, including zero-total rows, so line numbers stay
                    ' consecutive.
                    LineSequence += 1
                End Sub

                ''' <summary>
                ''' Writes stock-check detail rows for an entry through Owner, whose own Owner holds
                ''' the dataset; Owner must be set before WriteDetail is called.
                ''' </summary>
                Friend Class EntryRowSaver

                    Public Index As Integer
                    Public Owner As SaleInvoiceImportContext

                    Public Sub New()
                    End Sub

                    ''' <summary>
                    ''' Copies Index and Owner; a Nothing source leaves Index at 0 and Owner unset.
                    ''' </summary>
                    Public Sub New(other As EntryRowSaver)
                        If Not IsNothing(other) Then
                            Index = other.Index
                            Owner = other.Owner
                        End If
                    End Sub

                    Public Sub WriteDetail(r1 As DataRow)

                        ' Quantity and FOC are summed into one quantity; the stock check reads the
                        ' rows of the entry, which the table numbers itself. Index advances once per
                        ' written row.
                        Owner.Owner._dataSet.Tables(2).Rows.Add(Nothing, r1("Entry No"), r1("Item ID"), r1("Location ID"), ToDouble(ToDouble(r1("Quantity"), Owner.ErrorCount) + ToDouble(r1("FOC"), Owner.ErrorCount), Owner.ErrorCount))
                        Index += 1

                    End Sub

                End Class

            End Class

        End Class

        ''' <summary>
        ''' EntryRow must be assigned before MatchesVarId is used as a predicate, since each call
        ''' reads its Entry No.
        ''' </summary>
        Friend Class OpenEntryFilter

            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            ''' <summary>
            ''' The copy shares the same DataRow object as the source.
            ''' </summary>
            Public Sub New(other As OpenEntryFilter)
                If Not IsNothing(other) Then EntryRow = other.EntryRow
            End Sub

            Public Function MatchesVarId(r1 As DataRow) As Boolean

                Dim result As Boolean
                ' True when the row's var_id text equals EntryRow's Entry No text; otherwise
                ' result keeps its default False.
                If NullOK(r1("var_id")) = NullOK(EntryRow("Entry No")) Then result = True

                Return result
            End Function

        End Class

        ''' <summary>
        ''' Selects the item-sale lines of EntryRow's entry: same Entry No and a Type of exactly
        ''' "General Item Sale". ItemFilter and ItemUomFilter apply the identical test.
        ''' </summary>
        Friend Class LocationFilter

            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(other As LocationFilter)
                If Not IsNothing(other) Then EntryRow = other.EntryRow
            End Sub

            Public Function MatchesSaleItem(r1 As DataRow) As Boolean

                Return NullOK(r1("Entry No")) = NullOK(EntryRow("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function

        End Class

        ''' <summary>
        ''' Selects the lines of EntryRow's entry whose Type is exactly "Apply to GL Account".
        ''' </summary>
        Friend Class AccountFilter

            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(other As AccountFilter)
                If Not IsNothing(other) Then EntryRow = other.EntryRow
            End Sub

            Public Function MatchesGlAccount(r1 As DataRow) As Boolean

                Return NullOK(r1("Entry No")) = NullOK(EntryRow("Entry No")) And NullOK(r1("Type")) = "Apply to GL Account"
            End Function

        End Class

        Friend Class ItemFilter

            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(other As ItemFilter)
                If Not IsNothing(other) Then EntryRow = other.EntryRow
            End Sub

            Public Function MatchesSaleItemRow(r1 As DataRow) As Boolean

                Return NullOK(r1("Entry No")) = NullOK(EntryRow("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function

        End Class

        Friend Class ItemUomFilter

            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(other As ItemUomFilter)
                If Not IsNothing(other) Then EntryRow = other.EntryRow
            End Sub

            Public Function MatchesSaleItemEntry(r1 As DataRow) As Boolean

                Return NullOK(r1("Entry No")) = NullOK(EntryRow("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function

        End Class

        ''' <summary>
        ''' Per-row state for the import loop. VarRow is the row being matched, and Owner gives
        ''' access to the context's tables and counters and to the form's progress controls.
        ''' </summary>
        Friend Class ImportRowState

            Public VarRow As DataRow
            Public Owner As SaleInvoiceImportContext

            ''' <summary>
            ''' Copies only VarRow; Owner stays Nothing and must be set before ReportProgress or
            ''' RemoveRow is called.
            ''' </summary>
            Public Sub New(other As ImportRowState)
                If Not IsNothing(other) Then VarRow = other.VarRow
            End Sub

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Treats EndIndex - 1 as the number done; e.g. EndIndex 51 with RecordCount 200 shows
            ''' "50 of 200" and 25 %. A RecordCount of 0 makes the division yield Infinity or NaN.
            ''' The indicator moves by one per call.
            ''' </summary>
            Public Sub ReportProgress()

                Owner.Owner.lblLoading.Text = "Now importing " & Owner.Owner.ProgressValue & " " & Owner.EndIndex - 1 & " of " & Owner.RecordCount & " records"
                Owner.Owner.PercentLabel.Text = ((Owner.EndIndex - 1) * 100 / Owner.RecordCount).ToString("0.##") & " %"
                Owner.Owner.ProgressIndicator.Value += 1

            End Sub

            ''' <summary>
            ''' This changes AccountsTable.Rows, so it cannot be called inside an enumeration of
            ''' that same collection; iterate a separate list instead.
            ''' </summary>
            Public Sub RemoveRow(r1 As DataRow)

                Owner.AccountsTable.Rows.Remove(r1)

            End Sub

            ''' <summary>
            ''' Unlike the filters above, both var_id values are lowercased, so ids differing only
            ''' in letter case still match.
            ''' </summary>
            Public Function MatchesVarIdIgnoreCase(r1 As DataRow) As Boolean

                Dim result As Boolean
                If NullOK(r1("var_id")).ToLower = NullOK(VarRow("var_id")).ToLower Then result = True
                Return result
            End Function

        End Class

    End Class

    Partial Friend Class CreditNoteImportContext

        ''' <summary>
        ''' Shared state for credit-note import. ImportInvoice overwrites CustomerRow, CurrencyRow
        ''' and the price, amount and rate precisions for each entry whose customer and currency are
        ''' found.
        ''' </summary>
        Public FundTable As DataTable
        Public InvoiceTable As DataTable
        Public LineSourceTable As DataTable
        Public AuxiliaryTable As DataTable
        Public Database As DataSet
        Public LocalAmountDecimals As Double
        Public BaseAmountDecimals As Double
        Public PriceDecimals As Integer
        Public QuantityDecimals As Integer
        Public ExchangeRateDecimals As Integer
        Public ExcludedTypes As String()
        Public CurrencyRow As DataRow
        Public RecordCount, ImportedCount As Integer
        Public CustomerRow As DataRow
        Public Owner As SYS_IE

        ''' <summary>
        ''' Shallow copy of every field: the copy shares the same tables, rows, DataSet and owner
        ''' form, so changes made to those objects are seen through both.
        ''' </summary>
        Public Sub New(other As CreditNoteImportContext)
            If Not IsNothing(other) Then
                CurrencyRow = other.CurrencyRow
                QuantityDecimals = other.QuantityDecimals
                LocalAmountDecimals = other.LocalAmountDecimals
                AuxiliaryTable = other.AuxiliaryTable
                Database = other.Database
                PriceDecimals = other.PriceDecimals
                LineSourceTable = other.LineSourceTable
                RecordCount = other.RecordCount
                BaseAmountDecimals = other.BaseAmountDecimals
                InvoiceTable = other.InvoiceTable
                CustomerRow = other.CustomerRow
                ImportedCount = other.ImportedCount
                ExchangeRateDecimals = other.ExchangeRateDecimals
                FundTable = other.FundTable
                ExcludedTypes = other.ExcludedTypes
                Owner = other.Owner
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Imports one credit-note header row r. It resolves the customer's currency precision,
        ''' gathers the entry's lines and derives header SCT, VAT and grand total from the line
        ''' sums. BuildLine then writes each line, the remaining Net amounts go to fund account
        ''' rows, and the header row is added to InvoiceTable.
        ''' </summary>
        Public Sub ImportInvoice(r As DataRow)

            Dim groupScope As New EntryGroup
            groupScope.Entry = r
            Dim totals As New EntryGroup.EntryTotals
            totals.Importer = Me
            totals.Group = groupScope

            Dim currency As String = Nothing
            CustomerRow = Database.Tables(1).Rows.Find(groupScope.Entry("Customer ID"))

            ' If the customer or its currency is not found, PriceDecimals, LocalAmountDecimals and
            ' ExchangeRateDecimals keep the previous entry's values, and currency stays Nothing in
            ' the saved header.
            If Not IsNothing(CustomerRow) Then
                currency = CustomerRow("var_cur")
                CurrencyRow = Database.Tables(7).Rows.Find(currency)
                If Not IsNothing(CurrencyRow) Then
                    PriceDecimals = CurrencyRow("int_price")
                    LocalAmountDecimals = CurrencyRow("int_amt")
                    ExchangeRateDecimals = CurrencyRow("int_rate")
                End If
            End If

            ' ToList fixes the group, so both ForEach passes below see the same rows in the same
            ' order.
            totals.GroupRows = LineSourceTable.Rows.Cast(Of DataRow).Where(AddressOf totals.IsSameEntry).ToList
            ' FirstRow is the last row matching IsPrimaryLine, not the first, and it is Nothing if
            ' no row matches.
            totals.FirstRow = totals.GroupRows.Where(AddressOf IsPrimaryLine).LastOrDefault
            Dim lastRow As DataRow = totals.GroupRows.Where(AddressOf IsSecondaryLine).LastOrDefault
            ' The rate is taken unrounded, as the credit note's window saves it.
            totals.ExchangeRate = ToDoubleNoRound(groupScope.Entry("Exchange Rate"))

            ' Runs before the SCT and VAT lines below, which read SubTotal, DiscountTotal and the
            ' SCT/VAT subtotals and discounts.
            totals.GroupRows.ForEach(AddressOf totals.AccumulateTotals)

            totals.VatDiscountPercent = ToDouble(groupScope.Entry("VAT %"), P_DEC_PER_SYS)
            totals.DiscountPercent = ToDouble(groupScope.Entry("SCT %"), P_DEC_PER_SYS)
            ' SCT is the header SCT % of SctSubTotal less SctDiscountTotal; e.g. (200 - 20) at 10
            ' % gives 18.
            totals.DiscountRemaining = ToDouble(ToDouble(totals.SctSubTotal - totals.SctDiscountTotal, LocalAmountDecimals) * totals.DiscountPercent / 100, LocalAmountDecimals)
            ' VAT is taken on the VAT net plus the SCT amount: (300 - 30 + 18) at 10 % gives 28.8.
            totals.VatDiscountRemaining = ToDouble(ToDouble(totals.VatSubTotal - totals.VatDiscountTotal + totals.DiscountRemaining, LocalAmountDecimals) * totals.VatDiscountPercent / 100, LocalAmountDecimals)
            ' Continuing the example with SubTotal 500 and DiscountTotal 50: 450 + 28.8 + 18 =
            ' 496.8.
            Dim grandTotal As Double = ToDouble(totals.SubTotal - totals.DiscountTotal + totals.VatDiscountRemaining + totals.DiscountRemaining, LocalAmountDecimals)
            ' Base amounts use the unrounded rate and are rounded to BaseAmountDecimals.
            Dim baseSubTotal As Double = ToDouble(totals.SubTotal * totals.ExchangeRate, BaseAmountDecimals)
            Dim baseDiscount As Double = ToDouble(totals.DiscountTotal * totals.ExchangeRate, BaseAmountDecimals)
            Dim baseVat As Double = ToDouble(totals.VatDiscountRemaining * totals.ExchangeRate, BaseAmountDecimals)
            Dim baseSct As Double = ToDouble(totals.DiscountRemaining * totals.ExchangeRate, BaseAmountDecimals)
            Dim baseGrandTotal As Double = ToDouble(grandTotal * totals.ExchangeRate, BaseAmountDecimals)
            ' From here the Net fields hold the base discount, VAT and SCT. VatSubTotal and
            ' SctSubTotal are overwritten with the header VAT and SCT amounts, which the header
            ' row stores instead of the taxable subtotals.
            totals.NetSubTotal = baseDiscount
            totals.NetVatBase = baseVat
            totals.NetSctBase = baseSct
            totals.VatSubTotal = totals.VatDiscountRemaining
            totals.SctSubTotal = totals.DiscountRemaining
            totals.LineNumber = 1

            ' BuildLine runs only after these fields and LineNumber 1 are set.
            totals.GroupRows.ForEach(AddressOf totals.BuildLine)

            Dim discountRow As DataRow
            Dim vatRow As DataRow
            Dim sctRow As DataRow

            ' A nonzero NetSubTotal left after BuildLine is added to the discount of the last
            ' FundTable row chosen by IsDiscountAccountRow, and that row's net is recomputed as
            ' subtotal less discount. With no such row, the amount is not posted.
            If totals.NetSubTotal <> 0 Then

                discountRow = FundTable.Rows.Cast(Of DataRow).Where(AddressOf IsDiscountAccountRow).LastOrDefault
                If Not IsNothing(discountRow) Then
                    discountRow("dou_fundisdol") = ToDouble(discountRow("dou_fundisdol") + totals.NetSubTotal, BaseAmountDecimals)
                    discountRow("dou_funnet") = ToDouble(discountRow("dou_funsub") - discountRow("dou_fundisdol"), BaseAmountDecimals)
                End If

            End If

            ' VAT is handled the same way into dou_funtaxdol of the last IsVatAccountRow row,
            ' without recomputing the net.
            If totals.NetVatBase <> 0 Then

                vatRow = FundTable.Rows.Cast(Of DataRow).Where(AddressOf IsVatAccountRow).LastOrDefault
                If Not IsNothing(vatRow) Then
                    vatRow("dou_funtaxdol") = ToDouble(vatRow("dou_funtaxdol") + totals.NetVatBase, BaseAmountDecimals)
                End If
            End If

            ' SCT goes into dou_funtaxdol1 of the last IsSctAccountRow row.
            If totals.NetSctBase <> 0 Then

                sctRow = FundTable.Rows.Cast(Of DataRow).Where(AddressOf IsSctAccountRow).LastOrDefault
                If Not IsNothing(sctRow) Then
                    sctRow("dou_funtaxdol1") = ToDouble(sctRow("dou_funtaxdol1") + totals.NetSctBase, BaseAmountDecimals)
                End If
            End If

            ' Values map to InvoiceTable columns by position. CDate parses both date texts with
            ' the current culture and throws if either cannot be parsed.
            InvoiceTable.Rows.Add(groupScope.Entry("Entry No"), groupScope.Entry("Type"), groupScope.Entry("Customer ID"), groupScope.Entry("Employee ID"), groupScope.Entry("Price Code"), groupScope.Entry("Class ID"), groupScope.Entry("Term"), groupScope.Entry("Reference"), groupScope.Entry("Remark"), groupScope.Entry("PO Number"), groupScope.Entry("Quotation / SO Number"),
                         groupScope.Entry("Ship To Address ID"), groupScope.Entry("Ship To Address"), UID, UID, Now, Now, CDate(groupScope.Entry("Date (dd-MMM-YYYY)")), CDate(groupScope.Entry("Due Date (dd-MMM-YYYY)")), totals.SubTotal,
                         ToDouble(groupScope.Entry("Discount %"), P_DEC_PER_SYS), totals.DiscountTotal, totals.VatDiscountPercent, totals.VatSubTotal, totals.DiscountPercent, totals.SctSubTotal, grandTotal, currency, totals.ExchangeRate, ShownRate(currency, totals.ExchangeRate), baseSubTotal, baseDiscount, baseVat, baseSct, baseGrandTotal)

        End Sub

        ''' <summary>
        ''' True only when Tables(0) already holds a row whose var_id equals the Entry No and Find
        ''' with the two-part key (Entry No, "Open") returns nothing. Find needs Tables(0) to have a
        ''' two-column primary key.
        ''' </summary>
        Public Function IsEntryNew(r As DataRow) As Boolean

            Dim existing = (From existingRow In Database.Tables(0).Rows Where NullOK(existingRow("var_id")) = NullOK(r("Entry No"))).FirstOrDefault
            Dim exists As Boolean = Not IsNothing(existing)

            Return exists And IsNothing(Database.Tables(0).Rows.Find({r("Entry No"), "Open"}))
        End Function

        ''' <summary>
        ''' ExcludedTypes must be set; Type is compared exactly against its entries.
        ''' </summary>
        Public Function IsTypeAllowed(r As DataRow) As Boolean

            Return Not ExcludedTypes.Contains(NullOK(r("Type")))
        End Function

        ''' <summary>
        ''' This and the next lookups search by each table's primary key; True means the value has
        ''' no matching row.
        ''' </summary>
        Public Function IsCustomerMissing(r As DataRow) As Boolean

            Return IsNothing(Database.Tables(1).Rows.Find(r("Customer ID")))
        End Function

        Public Function IsEmployeeMissing(r As DataRow) As Boolean

            Return IsNothing(Database.Tables(10).Rows.Find(r("Employee ID")))
        End Function

        Public Function IsPriceCodeMissing(r As DataRow) As Boolean

            Return IsNothing(Database.Tables(11).Rows.Find(r("Price Code")))
        End Function

        Public Function IsClassMissing(r As DataRow) As Boolean

            Return IsNothing(Database.Tables(2).Rows.Find(r("Class ID")))
        End Function

        ''' <summary>
        ''' A blank Term is accepted; only a non-blank term missing from Tables(9) counts as
        ''' missing.
        ''' </summary>
        Public Function IsTermMissing(r As DataRow) As Boolean

            Dim result As Boolean
            result = NullOK(r("Term")) <> "" And IsNothing(Database.Tables(9).Rows.Find(r("Term")))

            Return result
        End Function

    End Class

End Class
