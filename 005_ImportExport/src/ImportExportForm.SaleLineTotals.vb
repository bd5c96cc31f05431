' Checks whether the accounts, items and units of measure referenced by import rows exist in the
' target DataSet. It then totals each entry's sale lines and writes one fund-table row per line,
' with SCT, VAT and local-currency amounts, while updating the owning form's progress bar and
' labels. UnusedSaleInvoiceImportContext holds the shared state: import rows, target DataSet,
' counters and the owner form. The nested helpers reach that state through their Worker field or
' compare against a stored EntryRow. BuildReportRow relies on ExchangeRate, the rates, the
' remainders, EntryRows and FirstEntryRow already being set on LineTotals. Each call changes the
' remainders, the net totals and RowNumber.
Imports CustomClass.CustomModule
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class UnusedSaleInvoiceImportContext
        ''' <summary>
        ''' ImportRows is scanned by Entry No and Type. TargetDataSet tables 3, 5 and 6 are searched
        ''' with Rows.Find, so they must have primary keys defined or Find throws.
        ''' </summary>
        Public ImportRows As DataTable
        Public TargetDataSet As DataSet
        Public TotalRecords As Integer
        Public ImportedCount As Integer
        Public Owner As SYS_IE

        ''' <summary>
        ''' Value is zeroed before Maximum is set, so later increments count up from zero toward
        ''' TotalRecords.
        ''' </summary>
        Sub InitializeProgressBar()
            Me.Owner.ProgressIndicator.Value = 0
            Me.Owner.ProgressIndicator.Maximum = Me.TotalRecords
        End Sub

        ''' <summary>
        ''' Returns True only when the row's entry has at least one "Apply to GL Account" row and
        ''' its Account ID is not a key of table 3. For example, an entry with only "General Item
        ''' Sale" rows gives False whatever its account is. Because And does not short-circuit, Find
        ''' runs even when no matching row exists.
        ''' </summary>
        Function IsAccountRowMissing(ByVal r As DataRow) As Boolean
            Dim r1 As DataRow = (From rx As DataRow In Me.ImportRows.Rows Where NullOK(rx("Entry No")) = NullOK(r("Entry No")) And NullOK(rx("Type")) = "Apply to GL Account").FirstOrDefault
            Return (Not IsNothing(r1)) And IsNothing(Me.TargetDataSet.Tables(3).Rows.Find(r("Account ID")))
        End Function

        ''' <summary>
        ''' Same test as the account check, but for entries with a "General Item Sale" row, looking
        ''' up Item ID in table 5.
        ''' </summary>
        Function IsItemRowMissing(ByVal r As DataRow) As Boolean
            Dim r1 As DataRow = (From rx As DataRow In Me.ImportRows.Rows Where NullOK(rx("Entry No")) = NullOK(r("Entry No")) And NullOK(rx("Type")) = "General Item Sale").FirstOrDefault
            Return (Not IsNothing(r1)) And IsNothing(Me.TargetDataSet.Tables(5).Rows.Find(r("Item ID")))
        End Function

        ''' <summary>
        ''' Table 6 has a two-column key, and the array passes Item ID and then Uom ID, so the key
        ''' columns must be in that order.
        ''' </summary>
        Function IsUomRowMissing(ByVal r As DataRow) As Boolean
            Dim r1 As DataRow = (From rx As DataRow In Me.ImportRows.Rows Where NullOK(rx("Entry No")) = NullOK(r("Entry No")) And NullOK(rx("Type")) = "General Item Sale").FirstOrDefault
            Return (Not IsNothing(r1)) And IsNothing(Me.TargetDataSet.Tables(6).Rows.Find(New Object() {r("Item ID"), r("Uom ID")}))
        End Function

        Sub ResetProgressBar()
            Me.Owner.ProgressIndicator.Value = 0
            Me.Owner.ProgressIndicator.Maximum = Me.TotalRecords
        End Sub

        ''' <summary>
        ''' The label update is only queued with BeginInvoke, so it can run after the increment
        ''' below and read the new ImportedCount. SetAdded requires an Unchanged row and marks it
        ''' for insertion when the table is later saved. Sleep(1) gives up the time slice so the UI
        ''' thread can process queued updates.
        ''' </summary>
        Sub AddImportedRow(ByVal r As DataRow)
            Me.Owner.BeginInvoke(New UiCallback(AddressOf UpdateProgressLabel))
            Me.ImportedCount += 1
            r.SetAdded()
            Thread.Sleep(1)
        End Sub

        ''' <summary>
        ''' The guard stops increments once Value reaches TotalRecords - 1, leaving FinishProgress
        ''' to fill the bar. With TotalRecords 10, Value stops at 9. With ImportedCount 5, the
        ''' percent shown is (4 * 100 / 10) = 40 %.
        ''' </summary>
        Sub UpdateProgressLabel()
            If Me.Owner.ProgressIndicator.Value < (Me.TotalRecords - 1) Then
                Me.Owner.lblLoading.Text = "Now importing " & Me.Owner.ProgressValue & " " & CStr(Me.ImportedCount - 1) & " of " & CStr(Me.TotalRecords) & " records"
                Me.Owner.PercentLabel.Text = ((Me.ImportedCount - 1) * 100 / Me.TotalRecords).ToString("0.##") & " %"
                Me.Owner.ProgressIndicator.Value += 1
            End If
        End Sub

        ''' <summary>
        ''' Unlike the guarded update, this forces Value to Maximum so the bar always ends full.
        ''' </summary>
        Sub FinishProgress()
            Me.Owner.lblLoading.Text = "Now importing " & Me.Owner.ProgressValue & " " & CStr(Me.ImportedCount - 1) & " of " & CStr(Me.TotalRecords) & " records"
            Me.Owner.PercentLabel.Text = ((Me.ImportedCount - 1) * 100 / Me.TotalRecords).ToString("0.##") & " %"
            Me.Owner.ProgressIndicator.Value = Me.Owner.ProgressIndicator.Maximum
        End Sub

        ''' <summary>
        ''' Holds the entry row that LineTotals.IsSameEntry compares against. The copy constructor
        ''' shares the same DataRow reference.
        ''' </summary>
        Friend Class EntryContext
            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(ByVal other As EntryContext)
                If other IsNot Nothing Then EntryRow = other.EntryRow
            End Sub

            ''' <summary>
            ''' Per-entry accumulator. Sums come from AccumulateTotals, and BuildReportRow spreads
            ''' SctDiscountRemaining and VatDiscountRemaining over the lines. The Net*Total fields
            ''' are reduced by each line's local-currency amounts.
            ''' </summary>
            Friend Class LineTotals
                Public NetDiscountTotal As Double
                Public NetVatDiscountTotal As Double
                Public NetSctDiscountTotal As Double
                Public EntryRows As List(Of DataRow)
                Public RowNumber As Integer
                Public ExchangeRate As Double
                Public FirstEntryRow As DataRow
                Public TotalDiscount As Double
                Public VatDiscount As Double
                Public SctDiscount As Double
                Public SubTotal As Double
                Public VatSubTotal As Double
                Public SctSubTotal As Double
                Public VatDiscountRemaining As Double
                Public VatRate As Double
                Public SctDiscountRemaining As Double
                Public SctRate As Double
                Public Context As EntryContext
                Public Worker As UnusedSaleInvoiceImportContext

                ''' <summary>
                ''' Copies every field except Context, so a copy needs Context assigned before
                ''' IsSameEntry is called. EntryRows is shared with the source, not duplicated.
                ''' </summary>
                Public Sub New(ByVal other As LineTotals)
                    If other IsNot Nothing Then
                        NetDiscountTotal = other.NetDiscountTotal
                        Worker = other.Worker
                        SctRate = other.SctRate
                        VatSubTotal = other.VatSubTotal
                        RowNumber = other.RowNumber
                        SctDiscount = other.SctDiscount
                        SubTotal = other.SubTotal
                        NetVatDiscountTotal = other.NetVatDiscountTotal
                        SctDiscountRemaining = other.SctDiscountRemaining
                        VatDiscount = other.VatDiscount
                        EntryRows = other.EntryRows
                        VatRate = other.VatRate
                        FirstEntryRow = other.FirstEntryRow
                        TotalDiscount = other.TotalDiscount
                        NetSctDiscountTotal = other.NetSctDiscountTotal
                        VatDiscountRemaining = other.VatDiscountRemaining
                        SctSubTotal = other.SctSubTotal
                        ExchangeRate = other.ExchangeRate
                    End If
                End Sub

                Public Sub New()
                End Sub

                ''' <summary>
                ''' Compares Entry No as NullOK text, so null and empty values compare according to
                ''' what NullOK returns.
                ''' </summary>
                Public Function IsSameEntry(ByVal r1 As DataRow) As Boolean
                    Return NullOK(r1("Entry No")) = NullOK(Context.EntryRow("Entry No"))
                End Function

                ''' <summary>
                ''' Each line value and each running sum is rounded to _amountPrecision. Flagged
                ''' lines also add to the VAT and SCT subtotals. Lines with Sub Total 100 (VAT 1)
                ''' and 50 (VAT 0) give SubTotal 150 and VatSubTotal 100.
                ''' </summary>
                Public Sub AccumulateTotals(ByVal r1 As DataRow)
                    SubTotal = ToDouble(SubTotal + ToDouble(r1("Sub Total"), CInt(Worker._amountPrecision)), CInt(Worker._amountPrecision))
                    TotalDiscount = ToDouble(TotalDiscount + ToDouble(r1("Discount $"), CInt(Worker._amountPrecision)), CInt(Worker._amountPrecision))
                    If ToBoolean(r1("VAT (0 OR 1)")) Then
                        VatSubTotal = ToDouble(VatSubTotal + ToDouble(r1("Sub Total"), CInt(Worker._amountPrecision)), CInt(Worker._amountPrecision))
                        VatDiscount = ToDouble(VatDiscount + ToDouble(r1("Discount $"), CInt(Worker._amountPrecision)), CInt(Worker._amountPrecision))
                    End If
                    If ToBoolean(r1("SCT (0 OR 1)")) Then
                        SctSubTotal = ToDouble(SctSubTotal + ToDouble(r1("Sub Total"), CInt(Worker._amountPrecision)), CInt(Worker._amountPrecision))
                        SctDiscount = ToDouble(SctDiscount + ToDouble(r1("Discount $"), CInt(Worker._amountPrecision)), CInt(Worker._amountPrecision))
                    End If
                End Sub

                Public Sub BuildReportRow(ByVal r1 As DataRow)
                    Dim discountLocal, priceLocal, subTotalLocal, vatLocal, sctLocal As Double
                    Dim discountAmount, discountPercent As Double
                    Dim grandTotal As Double = ToDouble(r1("Grand Total"), CInt(Worker._amountPrecision))
                    Dim price, subTotalAmount, vatAmount, vatPercent, sctAmount, sctPercent As Double
                    ' A zero grand total zeroes every amount and leaves the net totals untouched,
                    ' but the row is still written and RowNumber still advances.
                    If grandTotal = 0 Then
                        price = 0
                        subTotalAmount = 0
                        discountPercent = 0
                        discountAmount = 0
                        vatPercent = 0
                        vatAmount = 0
                        sctPercent = 0
                        sctAmount = 0
                    Else
                        price = ToDouble(r1("Price"), CInt(Worker._amountPrecision))
                        subTotalAmount = ToDouble(r1("Sub Total"), CInt(Worker._amountPrecision))
                        discountPercent = ToDouble(r1("Discount %"), P_DEC_PER_SYS)
                        discountAmount = ToDouble(r1("Discount $"), CInt(Worker._amountPrecision))
                        ' Lines other than FirstEntryRow take SctRate percent of their grand total
                        ' and subtract it from SctDiscountRemaining. The first line takes whatever
                        ' remains, with its percent back-computed. The split sums to the starting
                        ' remainder only if the first row is built last. With SctRate 10,
                        ' remainder 30 and grand totals 200 (other) then 100 (first): the other
                        ' line gets 20, and the first gets 10 at 10 %.
                        If Not IsNothing(FirstEntryRow) And ToBoolean(r1("SCT (0 OR 1)")) Then
                            If EntryRows.IndexOf(r1) = EntryRows.IndexOf(FirstEntryRow) Then
                                sctPercent = ToDouble(SctDiscountRemaining * 100 / grandTotal, P_DEC_PER_SYS)
                                sctAmount = SctDiscountRemaining
                            Else
                                sctPercent = SctRate
                                sctAmount = ToDouble(sctPercent / 100 * grandTotal, CInt(Worker._amountPrecision))
                                SctDiscountRemaining = ToDouble(SctDiscountRemaining - sctAmount, CInt(Worker._amountPrecision))
                            End If
                        Else
                            sctPercent = 0
                            sctAmount = 0
                        End If
                        ' VAT is charged on the grand total plus this line's SCT, so SCT must be
                        ' computed first. With grand total 200, SCT 20 and VatRate 7, the VAT is 7
                        ' / 100 * 220 = 15.4.
                        If Not IsNothing(FirstEntryRow) And ToBoolean(r1("VAT (0 OR 1)")) Then
                            If EntryRows.IndexOf(r1) = EntryRows.IndexOf(FirstEntryRow) Then
                                vatPercent = ToDouble(VatDiscountRemaining * 100 / (grandTotal + sctAmount), P_DEC_PER_SYS)
                                vatAmount = VatDiscountRemaining
                            Else
                                vatPercent = VatRate
                                vatAmount = ToDouble(vatPercent / 100 * (grandTotal + sctAmount), CInt(Worker._amountPrecision))
                                VatDiscountRemaining = ToDouble(VatDiscountRemaining - vatAmount, CInt(Worker._amountPrecision))
                            End If
                        Else
                            vatPercent = 0
                            vatAmount = 0
                        End If
                        ' Local-currency values use ExchangeRate and round to _totalPrecision
                        ' rather than _amountPrecision. With rate 4000 and price 2.5, priceLocal
                        ' is 10000.
                        priceLocal = ToDouble(price * ExchangeRate, CInt(Worker._totalPrecision))
                        subTotalLocal = ToDouble(subTotalAmount * ExchangeRate, CInt(Worker._totalPrecision))
                        discountLocal = ToDouble(discountAmount * ExchangeRate, CInt(Worker._totalPrecision))
                        vatLocal = ToDouble(vatAmount * ExchangeRate, CInt(Worker._totalPrecision))
                        sctLocal = ToDouble(sctAmount * ExchangeRate, CInt(Worker._totalPrecision))
                        ' Each line's local discount, VAT and SCT are subtracted from the running
                        ' net totals, so those totals fall with every non-zero line.
                        NetDiscountTotal = ToDouble(NetDiscountTotal - discountLocal, CInt(Worker._totalPrecision))
                        NetVatDiscountTotal = ToDouble(NetVatDiscountTotal - vatLocal, CInt(Worker._totalPrecision))
                        NetSctDiscountTotal = ToDouble(NetSctDiscountTotal - sctLocal, CInt(Worker._totalPrecision))
                    End If
                    ' Values are positional and must match the column order of _fundTable.
                    ' RowNumber fills two columns. Quantity and FOC round with _pricePrecision,
                    ' and Comparative Price with _intPrice. The last value is local sub total
                    ' minus local discount.
                    Worker._fundTable.Rows.Add(New Object() {
                        r1("Entry No"),
                        RowNumber,
                        r1("Account ID"),
                        r1("Item ID"),
                        r1("Description"),
                        r1("Location ID"),
                        r1("Class ID"),
                        r1("Uom ID"),
                        ToDouble(r1("Quantity"), Worker._pricePrecision),
                        price,
                        ToDouble(r1("Comparative Price"), Worker._intPrice),
                        subTotalAmount,
                        discountPercent,
                        discountAmount,
                        vatPercent,
                        vatAmount,
                        sctPercent,
                        sctAmount,
                        grandTotal,
                        ToDouble(r1("FOC"), Worker._pricePrecision),
                        ToBoolean(r1("VAT (0 OR 1)")),
                        ToBoolean(r1("SCT (0 OR 1)")),
                        RowNumber,
                        priceLocal,
                        subTotalLocal,
                        discountLocal,
                        vatLocal,
                        sctLocal,
                        ToDouble(subTotalLocal - discountLocal, CInt(Worker._totalPrecision))})
                    ' Incremented after every row, including zero-total rows, so row numbers stay
                    ' consecutive within the entry.
                    RowNumber += 1
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' Finds rows whose var_id equals the stored entry's Entry No. The comparison is
        ''' case-sensitive, unlike ProgressStep.MatchesVarId.
        ''' </summary>
        Friend Class EntryExistenceCheck
            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(ByVal other As EntryExistenceCheck)
                If other IsNot Nothing Then EntryRow = other.EntryRow
            End Sub

            Public Function MatchesVarEntry(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("var_id")) = NullOK(EntryRow("Entry No"))
            End Function
        End Class

        Friend Class LocationCheck
            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(ByVal other As LocationCheck)
                If other IsNot Nothing Then EntryRow = other.EntryRow
            End Sub

            ''' <summary>
            ''' A row matches only when both Entry No and the "General Item Sale" type agree. Both
            ''' sides of And are always evaluated.
            ''' </summary>
            Public Function IsSaleLineForEntry(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(EntryRow("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function
        End Class

        Friend Class ProgressStep
            Public TargetRow As DataRow
            Public Worker As UnusedSaleInvoiceImportContext

            ''' <summary>
            ''' Only TargetRow is copied, so Worker must be assigned before AdvanceProgress or
            ''' RemoveRow is used.
            ''' </summary>
            Public Sub New(ByVal other As ProgressStep)
                If other IsNot Nothing Then TargetRow = other.TargetRow
            End Sub

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Unlike UpdateProgressLabel, this increments Value without checking Maximum. The
            ''' caller must keep Value below Maximum, or the ProgressBar throws
            ''' ArgumentOutOfRangeException. It touches controls directly, so it has to run on the
            ''' UI thread.
            ''' </summary>
            Public Sub AdvanceProgress()
                Worker.Owner.lblLoading.Text = "Now importing " & Worker.Owner.ProgressValue & " " & CStr(Worker.ImportedCount - 1) & " of " & CStr(Worker.TotalRecords) & " records"
                Worker.Owner.PercentLabel.Text = ((Worker.ImportedCount - 1) * 100 / Worker.TotalRecords).ToString("0.##") & " %"
                Worker.Owner.ProgressIndicator.Value += 1
            End Sub

            ''' <summary>
            ''' Rows.Remove takes the row out of the collection entirely rather than marking it
            ''' Deleted, so no delete is recorded for a later save.
            ''' </summary>
            Public Sub RemoveRow(ByVal r1 As DataRow)
                Worker._fundTable.Rows.Remove(r1)
            End Sub

            Public Function MatchesVarId(ByVal r1 As DataRow) As Boolean
                ' Both var_id values are lowercased, making the match case-insensitive.
                Return NullOK(r1("var_id")).ToLower() = NullOK(TargetRow("var_id")).ToLower()
            End Function
        End Class
    End Class

    Partial Friend Class SaleInvoiceImportContext
        ''' <summary>
        ''' Holds the tables, decimal settings, counters and current row for one sale-invoice
        ''' import, plus the owner form.
        ''' </summary>
        Public AccountsTable As DataTable
        Public HeaderTable As DataTable
        Public EntriesTable As DataTable
        Public LineTable As DataTable
        Public DataSet As DataSet
        Public AmountDecimals As Double
        Public RateDecimals As Double
        Public DefaultPrice As Integer
        Public ErrorCount As Integer
        Public DefaultRate As Integer
        Public HasErrors As Boolean
        Public ColumnNames As String()
        Public CurrencyRow As DataRow
        Public RecordCount As Integer
        Public EndIndex As Integer
        Public CurrentRow As DataRow
        Public Owner As SYS_IE

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies all seventeen fields. Tables, rows, the ColumnNames array and Owner are
        ''' references, so the copy shares them with the source.
        ''' </summary>
        Public Sub New(ByVal other As SaleInvoiceImportContext)
            If other IsNot Nothing Then
                EntriesTable = other.EntriesTable
                CurrentRow = other.CurrentRow
                HeaderTable = other.HeaderTable
                AmountDecimals = other.AmountDecimals
                HasErrors = other.HasErrors
                LineTable = other.LineTable
                RateDecimals = other.RateDecimals
                DataSet = other.DataSet
                EndIndex = other.EndIndex
                DefaultRate = other.DefaultRate
                ColumnNames = other.ColumnNames
                CurrencyRow = other.CurrencyRow
                ErrorCount = other.ErrorCount
                AccountsTable = other.AccountsTable
                DefaultPrice = other.DefaultPrice
                Owner = other.Owner
                RecordCount = other.RecordCount
            End If
        End Sub
    End Class
End Class
