' Builds one sale entry header from grouped spreadsheet rows, posts its discount and tax amounts
' into fund rows, checks entry rows against reference tables, and reports progress on the form.
' ImportSession.ImportRow gets the customer's currency precisions and collects every SourceRows
' row with the same entry number into an EntryTotals. It sums those rows, derives SCT, VAT and net
' amounts and their exchange-rate equivalents, then makes a second pass over the same rows.
' Finally it updates FundsTable and appends one header row to ImportTable. Each Missing or Unknown
' predicate looks up one ReferenceData table by index, and the progress methods share RecordCount
' and ProcessedCount with the form's bar and labels.
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports CustomClass
Imports OfficeOpenXml

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class DebitNoteImportContext

        Partial Friend Class EntryRowMatcher
            ''' <summary>
            ''' Reference row whose Entry No IsPurchaseInventoryEntry compares against; it must be
            ''' set before the method is passed as a predicate.
            ''' </summary>
            Public ItemUomRecord As DataRow

            Public Function IsPurchaseInventoryEntry(r1 As DataRow) As Boolean
                ' And evaluates both sides, and the result is true only for rows with the same
                ' entry number whose Type is exactly "Purchase Inventory".
                Return NullOK(r1("Entry No")) = NullOK(ItemUomRecord("Entry No")) And NullOK(r1("Type")) = "Purchase Inventory"
            End Function
        End Class

        ''' <summary>
        ''' Pairs a row with its owning context so these methods can be passed as delegates and
        ''' still reach the form, the counters and DetailTable.
        ''' </summary>
        Friend Class ProgressRowState
            Public Row As DataRow
            Public Owner As DebitNoteImportContext

            Public Sub UpdateProgress()
                ' Shows CurrentRecord - 1: with CurrentRecord 5 and RecordCount 10 it reads "4 of
                ' 10" and "40 %". Since / is floating division, a RecordCount of 0 gives an
                ' infinite or NaN percentage rather than an exception.
                Owner.Form.lblLoading.Text = "Now importing " & Owner.Form.ProgressValue & " " & (Owner.CurrentRecord - 1) & " of " & Owner.RecordCount & " records"
                Owner.Form.PercentLabel.Text = (((Owner.CurrentRecord - 1) * 100) / Owner.RecordCount).ToString("0.##") & " %"
                ' No upper-bound check here, so callers must keep the number of calls within the
                ' bar's Maximum.
                Owner.Form.ProgressIndicator.Value += 1
            End Sub

            Public Sub RemoveRow(r1 As DataRow)
                ' Detaches the row from DetailTable at once, so it must not run while
                ' DetailTable.Rows is being enumerated.
                Owner.DetailTable.Rows.Remove(r1)
            End Sub

            Public Function MatchesVarId(r1 As DataRow) As Boolean
                ' Both sides are lowered, so "AB" and "ab" match.
                Return NullOK(r1("var_id")).ToLower() = NullOK(Row("var_id")).ToLower()
            End Function
        End Class
    End Class

    Partial Friend Class ImportSession
        Public FundsTable As DataTable
        Public ImportTable As DataTable
        Public SourceRows As DataTable
        Public ReferenceRows As DataTable
        ''' <summary>
        ''' Tables are used by position: 0 entries (two-part key of entry number and a status), 1
        ''' customers, 2 classes, 3 accounts, 4 locations, 5 items, 6 item and UOM pairs, 7
        ''' currencies, 9 terms, 10 employees, 11 price codes. Every Rows.Find call needs that
        ''' table's primary key set.
        ''' </summary>
        Public ReferenceData As DataSet
        ''' <summary>
        ''' AmountPrecision, PricePrecision and RatePrecision are replaced per row from the
        ''' customer's currency. CurrencyPrecision is only read here, so its value must be set on
        ''' the session before importing.
        ''' </summary>
        Public AmountPrecision As Double
        Public CurrencyPrecision As Double
        Public PricePrecision As Integer
        Public UnitPrecision As Integer
        Public RatePrecision As Integer
        Public AllowedTypes As String()
        Public CurrencyRow As DataRow
        ''' <summary>
        ''' Denominator for the progress texts; ProcessedCount is raised once per AdvanceProgress
        ''' call.
        ''' </summary>
        Public RecordCount As Integer
        Public ProcessedCount As Integer
        Public CustomerRow As DataRow
        Public OwnerForm As SYS_IE

        Public Sub ImportRow(r As DataRow)
            Dim holder As New EntryRowHolder
            holder.Row = r
            Dim totals As New EntryRowHolder.EntryTotals
            totals.Importer = Me
            totals.RowHolder = holder
            Dim discountDollars, netDollars, subTotalDollars, vatDollars, sctDollars As Double
            Dim currencyCode As String = Nothing
            ' If the customer is missing, currencyCode stays Nothing and the precision fields keep
            ' the values from the previous row or the initial setup.
            CustomerRow = ReferenceData.Tables(1).Rows.Find(holder.Row("Customer ID"))
            Dim lastOtherRow As DataRow
            Dim netTotal As Double

            If Not IsNothing(CustomerRow) Then
                currencyCode = CStr(CustomerRow("var_cur"))
                CurrencyRow = ReferenceData.Tables(7).Rows.Find(currencyCode)
                If Not IsNothing(CurrencyRow) Then
                    PricePrecision = CInt(CurrencyRow("int_price"))
                    AmountPrecision = CDbl(CurrencyRow("int_amt"))
                    RatePrecision = CInt(CurrencyRow("int_rate"))
                End If
            End If

            ' Includes every row with the same Entry No as this one, this row among them; all of
            ' them feed the totals.
            totals.MatchingRows = SourceRows.Rows.Cast(Of DataRow)().Where(AddressOf totals.MatchesEntryNo).ToList()
            totals.LastRow = totals.MatchingRows.Where(AddressOf MatchesLastRow).LastOrDefault()
            lastOtherRow = totals.MatchingRows.Where(AddressOf MatchesLastOtherRow).LastOrDefault()
            ' The rate is normalized at the currency's rate precision before any conversion uses
            ' it.
            totals.ExchangeRate = ToDouble(holder.Row("Exchange Rate"), RatePrecision)
            totals.MatchingRows.ForEach(AddressOf totals.AccumulateTotals)
            totals.VatRate = ToDouble(holder.Row("VAT %"), P_DEC_PER_SYS)
            totals.SctRate = ToDouble(holder.Row("SCT %"), P_DEC_PER_SYS)
            ' SCT applies to the discounted SCT base. With SctSubTotal 100, SctDiscountTotal 10
            ' and rate 10, SctAmount is 9.
            totals.SctAmount = ToDouble(ToDouble(totals.SctSubTotal - totals.SctDiscountTotal, CInt(AmountPrecision)) * totals.SctRate / 100, CInt(AmountPrecision))
            ' The VAT base includes the SCT amount. With VatSubTotal 100, VatDiscountTotal 10,
            ' SctAmount 9 and rate 10, VatAmount is 9.9.
            totals.VatAmount = ToDouble(ToDouble(totals.VatSubTotal - totals.VatDiscountTotal + totals.SctAmount, CInt(AmountPrecision)) * totals.VatRate / 100, CInt(AmountPrecision))
            ' Continuing the example with all lines taxable: 100 - 10 + 9.9 + 9 = 108.9.
            netTotal = ToDouble(totals.SubTotal - totals.DiscountTotal + totals.VatAmount + totals.SctAmount, CInt(AmountPrecision))
            ' Each converted figure is the entry-currency figure times ExchangeRate, taken at
            ' CurrencyPrecision.
            subTotalDollars = ToDouble(totals.SubTotal * totals.ExchangeRate, CInt(CurrencyPrecision))
            discountDollars = ToDouble(totals.DiscountTotal * totals.ExchangeRate, CInt(CurrencyPrecision))
            vatDollars = ToDouble(totals.VatAmount * totals.ExchangeRate, CInt(CurrencyPrecision))
            sctDollars = ToDouble(totals.SctAmount * totals.ExchangeRate, CInt(CurrencyPrecision))
            netDollars = ToDouble(netTotal * totals.ExchangeRate, CInt(CurrencyPrecision))
            ' The fund amounts are set before the AddLine pass, and the fund updates below read
            ' them only after it.
            totals.FundDiscountDollars = discountDollars
            totals.FundTaxDollars = vatDollars
            totals.FundTaxDollarsSecond = sctDollars
            ' From here VatSubTotal and SctSubTotal hold the tax amounts, and those are the values
            ' written to the header row.
            totals.VatSubTotal = totals.VatAmount
            totals.SctSubTotal = totals.SctAmount
            ' The second ForEach runs over the same rows with every total above already computed.
            totals.Pass = 1
            totals.MatchingRows.ForEach(AddressOf totals.AddLine)

            ' The discount goes to the last FundsTable row that IsFundDiscountRow accepts, and
            ' that row's net is recomputed as sub total minus the accumulated discount. If no row
            ' matches, the amount is not posted.
            If totals.FundDiscountDollars <> 0 Then
                Dim discountFundRow As DataRow = FundsTable.Rows.Cast(Of DataRow)().Where(AddressOf IsFundDiscountRow).LastOrDefault()
                If Not IsNothing(discountFundRow) Then
                    discountFundRow("dou_fundisdol") = ToDouble(discountFundRow("dou_fundisdol") + totals.FundDiscountDollars, CInt(CurrencyPrecision))
                    discountFundRow("dou_funnet") = ToDouble(discountFundRow("dou_funsub") - discountFundRow("dou_fundisdol"), CInt(CurrencyPrecision))
                End If
            End If

            ' Same pattern for the first tax amount; nothing is posted when no fund row matches.
            If totals.FundTaxDollars <> 0 Then
                Dim taxFundRow As DataRow = FundsTable.Rows.Cast(Of DataRow)().Where(AddressOf IsFundTaxRow).LastOrDefault()
                If Not IsNothing(taxFundRow) Then taxFundRow("dou_funtaxdol") = ToDouble(taxFundRow("dou_funtaxdol") + totals.FundTaxDollars, CInt(CurrencyPrecision))
            End If

            ' Second tax amount, accumulated into its own fund column.
            If totals.FundTaxDollarsSecond <> 0 Then
                Dim taxFundRowSecond As DataRow = FundsTable.Rows.Cast(Of DataRow)().Where(AddressOf IsFundTaxSecondRow).LastOrDefault()
                If Not IsNothing(taxFundRowSecond) Then taxFundRowSecond("dou_funtaxdol1") = ToDouble(taxFundRowSecond("dou_funtaxdol1") + totals.FundTaxDollarsSecond, CInt(CurrencyPrecision))
            End If

            ' Values must follow ImportTable's column order exactly, with UID and Now each filling
            ' two consecutive columns. CDate throws on an empty or unparseable date cell, so the
            ' row is never added in that case.
            ImportTable.Rows.Add(New Object() {
                holder.Row("Entry No"),
                holder.Row("Type"),
                holder.Row("Customer ID"),
                holder.Row("Employee ID"),
                holder.Row("Price Code"),
                holder.Row("Class ID"),
                holder.Row("Term"),
                holder.Row("Reference"),
                holder.Row("Remark"),
                holder.Row("Ship To Address ID"),
                holder.Row("Ship To Address"),
                UID,
                UID,
                Now,
                Now,
                CDate(holder.Row("Date (dd-MMM-YYYY)")),
                CDate(holder.Row("Due Date (dd-MMM-YYYY)")),
                CDate(holder.Row("Valid From (dd-MMM-YYYY)")),
                CDate(holder.Row("Valid Until (dd-MMM-YYYY)")),
                totals.SubTotal,
                ToDouble(holder.Row("Discount %"), P_DEC_PER_SYS),
                totals.DiscountTotal,
                totals.VatRate,
                totals.VatSubTotal,
                totals.SctRate,
                totals.SctSubTotal,
                netTotal,
                currencyCode,
                totals.ExchangeRate,
                subTotalDollars,
                discountDollars,
                vatDollars,
                sctDollars,
                netDollars})
        End Sub

        ''' <summary>
        ''' True only when some Tables(0) row satisfies MatchesVarEntry and no row exists under the
        ''' key of this Entry No with "Open".
        ''' </summary>
        Public Function IsEntryNew(r As DataRow) As Boolean
            Dim matcher As New EntryMatcher
            matcher._entryRow = r
            Dim found As Boolean = Not IsNothing(ReferenceData.Tables(0).Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesVarEntry).FirstOrDefault())
            Return found And IsNothing(ReferenceData.Tables(0).Rows.Find(New Object() {matcher._entryRow("Entry No"), "Open"}))
        End Function

        Public Function IsTypeAllowed(r As DataRow) As Boolean
            ' Returns True when the Type is not in AllowedTypes, so True flags the row.
            Return Not AllowedTypes.Contains(NullOK(r("Type")))
        End Function

        Public Function CustomerMissing(r As DataRow) As Boolean
            ' True flags a row whose customer is not found. This predicate and the others below
            ' throw if their table has no primary key.
            Return IsNothing(ReferenceData.Tables(1).Rows.Find(r("Customer ID")))
        End Function

        Public Function EmployeeMissing(r As DataRow) As Boolean
            Return IsNothing(ReferenceData.Tables(10).Rows.Find(r("Employee ID")))
        End Function

        Public Function PriceCodeMissing(r As DataRow) As Boolean
            Return IsNothing(ReferenceData.Tables(11).Rows.Find(r("Price Code")))
        End Function

        Public Function ClassMissing(r As DataRow) As Boolean
            Return IsNothing(ReferenceData.Tables(2).Rows.Find(r("Class ID")))
        End Function

        Public Function TermMissing(r As DataRow) As Boolean
            ' A blank Term is never flagged; only a non-blank term that is absent is.
            Return NullOK(r("Term")) <> "" And IsNothing(ReferenceData.Tables(9).Rows.Find(r("Term")))
        End Function

        Public Function LocationMissing(r As DataRow) As Boolean
            Dim matcher As New EntryGeneralSaleMatcher
            matcher._entryRow = r
            ' Flagged only when ReferenceRows contains a row that IsGeneralSaleEntry accepts and
            ' the Location ID is absent. And evaluates both sides, so Find always runs.
            Return Not IsNothing(ReferenceRows.Rows.Cast(Of DataRow)().Where(AddressOf matcher.IsGeneralSaleEntry).FirstOrDefault()) And IsNothing(ReferenceData.Tables(4).Rows.Find(matcher._entryRow("Location ID")))
        End Function

        Public Function ClassUnknown(r As DataRow) As Boolean
            ' Performs the same lookup as ClassMissing.
            Return IsNothing(ReferenceData.Tables(2).Rows.Find(r("Class ID")))
        End Function

        Public Function AccountMissing(r As DataRow) As Boolean
            Dim filter As New AccountRowFilter
            filter._entryRow = r
            ' Same pattern: rows that IsGlAccountEntry accepts require the Account ID in
            ' Tables(3).
            Return Not IsNothing(ReferenceRows.Rows.Cast(Of DataRow)().Where(AddressOf filter.IsGlAccountEntry).FirstOrDefault()) And IsNothing(ReferenceData.Tables(3).Rows.Find(filter._entryRow("Account ID")))
        End Function

        Public Function ItemMissing(r As DataRow) As Boolean
            Dim filter As New ItemRowFilter
            filter._entryRow = r
            ' Rows that IsSaleEntry accepts require the Item ID in Tables(5).
            Return Not IsNothing(ReferenceRows.Rows.Cast(Of DataRow)().Where(AddressOf filter.IsSaleEntry).FirstOrDefault()) And IsNothing(ReferenceData.Tables(5).Rows.Find(filter._entryRow("Item ID")))
        End Function

        Public Function ItemUomMissing(r As DataRow) As Boolean
            Dim filter As New ItemUomRowFilter
            filter._entryRow = r
            Dim found As Boolean = Not IsNothing(ReferenceRows.Rows.Cast(Of DataRow)().Where(AddressOf filter.IsSaleLine).FirstOrDefault())
            ' Tables(6) is keyed on the item and UOM pair, so both values must match one row.
            Return found And IsNothing(ReferenceData.Tables(6).Rows.Find(New Object() {filter._entryRow("Item ID"), filter._entryRow("Uom ID")}))
        End Function

        Public Sub ResetProgress()
            OwnerForm.ProgressIndicator.Value = 0
            OwnerForm.ProgressIndicator.Maximum = RecordCount
        End Sub

        ''' <summary>
        ''' Identical to ResetProgress.
        ''' </summary>
        Public Sub ResetProgressBar()
            OwnerForm.ProgressIndicator.Value = 0
            OwnerForm.ProgressIndicator.Maximum = RecordCount
        End Sub

        Public Sub AdvanceProgress(r As DataRow)
            ' BeginInvoke queues the refresh on the UI thread and returns at once, so the refresh
            ' reads ProcessedCount whenever it runs, possibly after the increment below.
            OwnerForm.BeginInvoke(New UiCallback(AddressOf RefreshProgressText))
            ProcessedCount += 1
            ' Marks the row Added so a later adapter update inserts it. SetAdded throws
            ' InvalidOperationException unless the row is Unchanged.
            r.SetAdded()
            ' Pauses the worker briefly between rows.
            Thread.Sleep(1)
        End Sub

        Public Sub RefreshProgressText()
            ' The guard stops increments once Value reaches RecordCount - 1, so the bar never
            ' overruns; ShowFinalProgress completes it. With ProcessedCount 3 and RecordCount 4
            ' the texts read "2 of 4" and "50 %".
            If OwnerForm.ProgressIndicator.Value < RecordCount - 1 Then
                OwnerForm.lblLoading.Text = "Now importing " & OwnerForm.ProgressValue & " " & (ProcessedCount - 1) & " of " & RecordCount & " records"
                OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / RecordCount).ToString("0.##") & " %"
                OwnerForm.ProgressIndicator.Value += 1
            End If
        End Sub

        Public Sub ShowFinalProgress()
            OwnerForm.lblLoading.Text = "Now importing " & OwnerForm.ProgressValue & " " & (ProcessedCount - 1) & " of " & RecordCount & " records"
            OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / RecordCount).ToString("0.##") & " %"
            ' Jumps straight to Maximum, whatever count was reached.
            OwnerForm.ProgressIndicator.Value = OwnerForm.ProgressIndicator.Maximum
        End Sub

        Partial Friend Class EntryRowHolder
            Public Row As DataRow

            Partial Friend Class EntryTotals
                ''' <summary>
                ''' Converted amounts that ImportRow adds into the matching FundsTable rows after
                ''' the line pass.
                ''' </summary>
                Public FundDiscountDollars As Double
                Public FundTaxDollars As Double
                Public FundTaxDollarsSecond As Double
                Public MatchingRows As List(Of DataRow)
                Public Pass As Integer
                Public ExchangeRate As Double
                Public LastRow As DataRow
                Public DiscountTotal As Double
                Public VatDiscountTotal As Double
                Public SctDiscountTotal As Double
                Public SubTotal As Double
                Public VatSubTotal As Double
                Public SctSubTotal As Double
                Public VatAmount As Double
                Public VatRate As Double
                Public SctAmount As Double
                Public SctRate As Double
                Public RowHolder As EntryRowHolder
                Public Importer As ImportSession

                Public Function MatchesEntryNo(r1 As DataRow) As Boolean
                    Return NullOK(r1("Entry No")) = NullOK(RowHolder.Row("Entry No"))
                End Function

                Public Sub AccumulateTotals(r1 As DataRow)
                    ' Each line value and the running sum are normalized at AmountPrecision. Lines
                    ' of 50 (VAT 1) and 30 (VAT 0) give SubTotal 80 and VatSubTotal 50.
                    SubTotal = ToDouble(SubTotal + ToDouble(r1("Sub Total"), CInt(Importer.AmountPrecision)), CInt(Importer.AmountPrecision))
                    DiscountTotal = ToDouble(DiscountTotal + ToDouble(r1("Discount $"), CInt(Importer.AmountPrecision)), CInt(Importer.AmountPrecision))
                    ' The VAT and SCT flags are checked separately, so one line can enter both
                    ' bases, either one, or neither.
                    If ToBoolean(r1("VAT (0 OR 1)")) Then
                        VatSubTotal = ToDouble(VatSubTotal + ToDouble(r1("Sub Total"), CInt(Importer.AmountPrecision)), CInt(Importer.AmountPrecision))
                        VatDiscountTotal = ToDouble(VatDiscountTotal + ToDouble(r1("Discount $"), CInt(Importer.AmountPrecision)), CInt(Importer.AmountPrecision))
                    End If
                    If ToBoolean(r1("SCT (0 OR 1)")) Then
                        SctSubTotal = ToDouble(SctSubTotal + ToDouble(r1("Sub Total"), CInt(Importer.AmountPrecision)), CInt(Importer.AmountPrecision))
                        SctDiscountTotal = ToDouble(SctDiscountTotal + ToDouble(r1("Discount $"), CInt(Importer.AmountPrecision)), CInt(Importer.AmountPrecision))
                    End If
                End Sub
            End Class
        End Class
    End Class
End Class
