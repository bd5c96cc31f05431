' Helper classes for the import form that filter, post, validate and spread amounts over imported
' DataRows. Small predicate objects hold one row or group, and their methods are passed with
' AddressOf to LINQ Where and ForEach, so the field must be set before the delegate runs.
' PostingState turns journal debit and credit rows into ledger lines with local-currency amounts
' and keeps running totals for one entry. ImportBatch and ImportContext14 hold the lookup DataSets
' and tables shared by their methods: validation predicates look codes up by primary key with
' Rows.Find, progress methods update the form's labels and bar, and ProcessDiscountAndTax and
' ApplyCashDiscount move discount and tax between header and detail rows.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports System.Windows.Forms
Imports System.Linq

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Partial Friend Class UnusedJournalEntryImportContext
        Partial Friend Class AccountCurrencyChecker

            ''' <summary>
            ''' Predicate for Where: passes both Entry No values through NullOK and compares them,
            ''' matching rows against the entry held in Entry.
            ''' </summary>
            Public Function IsSameEntryNo(r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(Entry("Entry No"))
            End Function
        End Class

        ''' <summary>
        ''' Holds one entry row and acts as a Where predicate for rows with the same Entry No; the
        ''' copy constructor shares the DataRow reference rather than cloning the row.
        ''' </summary>
        Friend Class EntryNoFilterSecond
            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(other As EntryNoFilterSecond)
                If other IsNot Nothing Then EntryRow = other.EntryRow
            End Sub

            Public Function IsSameEntryNo(r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(EntryRow("Entry No"))
            End Function
        End Class

        ''' <summary>
        ''' Same Entry No predicate as EntryNoFilterSecond, kept as a separate holder so each filter
        ''' can point at its own entry row.
        ''' </summary>
        Friend Class EntryNoFilterThird
            Public EntryRow As DataRow

            Public Sub New()
            End Sub

            Public Sub New(other As EntryNoFilterThird)
                If other IsNot Nothing Then EntryRow = other.EntryRow
            End Sub

            Public Function IsSameEntryNo(r2 As DataRow) As Boolean
                Return NullOK(r2("Entry No")) = NullOK(EntryRow("Entry No"))
            End Function
        End Class

        ''' <summary>
        ''' Matches rows whose Entry No equals that of the group's key row Group.Grp, so Group must
        ''' be assigned before the predicate is used.
        ''' </summary>
        Friend Class GroupedRowFilter
            Public Group As GroupTotals(Of DataRow, Double, Double)

            Public Sub New()
            End Sub

            Public Sub New(other As GroupedRowFilter)
                If other IsNot Nothing Then Group = other.Group
            End Sub

            Public Function IsSameEntryNo(r2 As DataRow) As Boolean
                Return NullOK(r2("Entry No")) = NullOK(Group.Grp("Entry No"))
            End Function
        End Class

        ''' <summary>
        ''' Holds the header row whose Currency ID and Exchange Rate drive every line posted through
        ''' PostingState.
        ''' </summary>
        Friend Class LedgerPosting
            Public Row As DataRow

            Public Sub New()
            End Sub

            Public Sub New(other As LedgerPosting)
                If other IsNot Nothing Then Row = other.Row
            End Sub

            ''' <summary>
            ''' Running state for posting the lines of one entry. The copy constructor does not copy
            ''' Owner, so Owner must be assigned before IsOwnerEntry or ApplyPosting.
            ''' </summary>
            Friend Class PostingState
                Public Rate As Double
                Public LineCounter As Integer
                Public DebitTotal As Double
                Public CreditTotal As Double
                Public Owner As LedgerPosting
                Public Context As UnusedJournalEntryImportContext

                Public Sub New(other As PostingState)
                    If other IsNot Nothing Then
                        CreditTotal = other.CreditTotal
                        LineCounter = other.LineCounter
                        DebitTotal = other.DebitTotal
                        Context = other.Context
                        Rate = other.Rate
                    End If
                End Sub

                Public Sub New()
                End Sub

                Public Function IsOwnerEntry(r1 As DataRow) As Boolean
                    Return NullOK(r1("Entry No")) = NullOK(Owner.Row("Entry No"))
                End Function

                ''' <summary>
                ''' Converts one journal row into a ledger line in Context.SourceEntries and
                ''' advances LineCounter, updating the totals only for debit lines.
                ''' </summary>
                Public Sub ApplyPosting(r1 As DataRow)
                    ' Reset on each call, so if the currency is missing from the lookup the rate
                    ' falls back to 1 instead of the previous row's value.
                    Rate = 1
                    Dim amount, localAmount As Double
                    Dim side As String
                    ' Find needs a primary key on lookup table 4. A match also overwrites
                    ' Context.DecimalPlaces, which is shared and stays in effect for later rows.
                    Dim currency As DataRow = Context.LookupData.Tables(4).Rows.Find(Owner.Row("Currency ID"))
                    If Not IsNothing(currency) Then
                        Context.DecimalPlaces = CInt(currency("int_amt"))
                        Rate = CDbl(currency("int_rate"))
                    End If
                    amount = ToDouble(r1("Debit"), Context.DecimalPlaces)
                    ' Any row with a zero debit is posted as a credit, so a row with both columns
                    ' zero becomes a Cr line with amount 0. Example: Debit 0 and Credit 50 give
                    ' side Cr and amount -50.
                    If amount <> 0 Then
                        side = "Dr"
                        ' The exchange rate is rounded to CInt(Rate) places and the product to
                        ' Context.SkippedCount places. Example: amount 100 and exchange rate 1.25
                        ' give 125.
                        localAmount = ToDouble(amount * ToDouble(Owner.Row("Exchange Rate"), CInt(Rate)), Context.SkippedCount)
                        DebitTotal = ToDouble(DebitTotal + amount, Context.DecimalPlaces)
                        ' DebitTotal collects debits in the entry currency and CreditTotal
                        ' collects their local value; credit lines touch neither total.
                        CreditTotal = ToDouble(CreditTotal + localAmount, Context.SkippedCount)
                    Else
                        side = "Cr"
                        ' Credits are stored negative, so the Dr and Cr amounts of a balanced
                        ' entry sum to zero.
                        amount = -ToDouble(r1("Credit"), Context.DecimalPlaces)
                        localAmount = ToDouble(amount * ToDouble(Owner.Row("Exchange Rate"), CInt(Rate)), Context.SkippedCount)
                    End If
                    ' Values are added in column order, so they must match the SourceEntries
                    ' schema; CDate throws if the date text cannot be converted.
                    Context.SourceEntries.Rows.Add(r1("Entry No"), LineCounter, r1("Account ID"), CDate(r1("Date (dd-MMM-YYYY)")), r1("Class ID"), r1("Description"), side, amount, localAmount)
                    LineCounter += 1
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' The copy constructor copies only EntryRow, so Context must be set before UpdateProgress
        ''' or RemoveRow is called.
        ''' </summary>
        Friend Class ImportRowContext
            Public EntryRow As DataRow
            Public Context As UnusedJournalEntryImportContext

            Public Sub New(other As ImportRowContext)
                If other IsNot Nothing Then EntryRow = other.EntryRow
            End Sub

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Shows ProcessedRecords - 1 as the count done. Example: ProcessedRecords 6 and
            ''' TotalRecords 20 give "5 of 20" and "25 %".
            ''' </summary>
            Public Sub UpdateProgress()
                Context.Form.lblLoading.Text = "Now importing " & Context.Form.ProgressValue & " " & CStr(Context.ProcessedRecords - 1) & " of " & CStr(Context.TotalRecords) & " records"
                Context.Form.PercentLabel.Text = ((Context.ProcessedRecords - 1) * 100 / Context.TotalRecords).ToString("0.##") & " %"
                ' A WinForms ProgressBar throws ArgumentOutOfRangeException if Value passes
                ' Maximum, so calls must not exceed the maximum the caller set.
                Context.Form.ProgressIndicator.Value += 1
            End Sub

            Public Sub RemoveRow(r1 As DataRow)
                Context.SourceEntries.Rows.Remove(r1)
            End Sub

            ''' <summary>
            ''' Both ids are lower-cased, so the var_id match ignores case.
            ''' </summary>
            Public Function IsSameVarId(r1 As DataRow) As Boolean
                Return NullOK(r1("var_id")).ToLower() = NullOK(EntryRow("var_id")).ToLower()
            End Function
        End Class

    End Class

    ''' <summary>
    ''' Holds the lookup DataSet and progress counters for one import pass. The copy constructor
    ''' shares Data, Form and Source by reference.
    ''' </summary>
    Friend Class ImportBatch
        Public Data As DataSet
        Public Source As Object

        Public TotalCount, CurrentIndex As Integer
        Public Form As SYS_IE

        Public Sub New(other As ImportBatch)
            If other IsNot Nothing Then
                TotalCount = other.TotalCount
                CurrentIndex = other.CurrentIndex
                Data = other.Data
                Form = other.Form
                Source = other.Source
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Source is an Object, so Name.ItemCode is resolved by late binding at run time. Only
        ''' var_name is upper-cased, so the match ignores case only if ItemCode is already upper
        ''' case.
        ''' </summary>
        Public Function IsMatchingItemCode(r As DataRow) As Boolean
            Return UCase(NullOK(r("var_name"))) = Source.Name.ItemCode
        End Function

        Public Function IsCurrencyMissing(r As DataRow) As Boolean
            Return IsNothing(Data.Tables(2).Rows.Find(r("var_cur")))
        End Function

        Public Function IsPriceCodeMissing(r As DataRow) As Boolean
            ' A blank price code never counts as missing. And evaluates both sides, so Find still
            ' runs when the code is blank.
            Return NullOK(r("var_pricecode")) <> "" And IsNothing(Data.Tables(7).Rows.Find(r("var_pricecode")))
        End Function

        Public Function IsGroupIdMissing(r As DataRow) As Boolean
            ' Same rule as the price code check, but against group table 3.
            Return NullOK(r("var_groupid")) <> "" And IsNothing(Data.Tables(3).Rows.Find(r("var_groupid")))
        End Function

        ''' <summary>
        ''' Call before the first UpdateProgress so that counting starts at 0 with TotalCount as the
        ''' ceiling.
        ''' </summary>
        Public Sub ResetProgress()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = TotalCount
        End Sub

        ''' <summary>
        ''' Same display as ImportRowContext.UpdateProgress, using the batch's own counters. With a
        ''' TotalCount of zero, / gives a Double infinity or NaN instead of throwing.
        ''' </summary>
        Public Sub UpdateProgress()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalCount) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalCount).ToString("0.##") & " %"
            Form.ProgressIndicator.Value += 1
        End Sub

        ''' <summary>
        ''' Sets the bar to Maximum directly, so it shows full even if fewer increments were made.
        ''' </summary>
        Public Sub MarkProgressComplete()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalCount) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalCount).ToString("0.##") & " %"
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
        End Sub
    End Class

    Partial Friend Class ImportContext14
        Public DetailTable As DataTable
        Public HeaderTable As DataTable
        Public OutputTable As DataTable
        Public LedgerDataSet As DataSet
        ''' <summary>
        ''' Stored as Double but converted with CInt wherever it serves as a number of decimal
        ''' places.
        ''' </summary>
        Public RoundingDigits As Double
        Public RowCount As Integer
        ''' <summary>
        ''' Set by ProcessDiscountAndTax when SysNegativeMsg returns True; that method then returns
        ''' before changing any lines.
        ''' </summary>
        Public AbortRequested As Boolean
        ''' <summary>
        ''' Must be non-null before IsExcludedType runs, since Contains is called on it directly.
        ''' </summary>
        Public ExcludedTypes() As String
        Public ImportedCount, SkippedCount As Integer
        Public LineTable As DataTable
        ''' <summary>
        ''' TotalDiscount and TotalTax are reset to 0 for each header in ApplyCashDiscount before
        ''' its lines are added.
        ''' </summary>
        Public TotalDiscount As Double
        Public TotalTax As Double
        Public Form As SYS_IE

        Public Sub New()
        End Sub

        Public Sub New(other As ImportContext14)
            If other IsNot Nothing Then
                LedgerDataSet = other.LedgerDataSet
                ImportedCount = other.ImportedCount
                HeaderTable = other.HeaderTable
                SkippedCount = other.SkippedCount
                LineTable = other.LineTable
                RowCount = other.RowCount
                TotalTax = other.TotalTax
                ExcludedTypes = other.ExcludedTypes
                RoundingDigits = other.RoundingDigits
                DetailTable = other.DetailTable
                AbortRequested = other.AbortRequested
                TotalDiscount = other.TotalDiscount
                Form = other.Form
                OutputTable = other.OutputTable
            End If
        End Sub

        Public Sub ProcessSameAccountRows(r As DataRow)
            Dim c As New SameAccountRows()
            c.Owner = Me
            c.Row = r
            ' ToList materialises the matches before ForEach, so changes ApplyRow makes to
            ' LineTable do not disturb the enumeration of the filter.
            LineTable.Rows.Cast(Of DataRow)().Where(AddressOf c.IsMatch).ToList().ForEach(AddressOf c.ApplyRow)
        End Sub

        ''' <summary>
        ''' Spreads a header row's dollar discount and tax over its detail lines in proportion to
        ''' their subtotals. It adds a summary row to OutputTable, or removes the header when it has
        ''' no lines.
        ''' </summary>
        Public Sub ProcessDiscountAndTax(r As DataRow)
            Dim c As New DiscountCalculator()
            c.Row = r
            Dim discount, discountPercent As Double
            Dim subTotal As Double = CDbl(c.Row("dou_sub"))
            discount = CDbl(c.Row("dou_disdol"))
            ' A zero subtotal gives 0% instead of dividing by zero.
            discountPercent = If(subTotal = 0, 0, ToDouble(discount * 100 / subTotal, P_DEC_PER_SYS))
            Dim tax As Double = CDbl(c.Row("dou_taxdol"))
            ' Tax is a rate on the discounted subtotal. Example: subtotal 200, discount 10 and tax
            ' 19 give 19*100/190 = 10%.
            Dim taxPercent As Double = If(subTotal = 0, 0, ToDouble(tax * 100 / (subTotal - discount), P_DEC_PER_SYS))
            Dim lines As List(Of DataRow) = DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf c.IsLineOfEntry).ToList()
            Dim writer As DiscountCalculator.LedgerWriter
            Dim builder As MySqlCommandBuilder
            Dim lineDiscount, lineTax As Double
            ' Gives -1 when no line has a non-zero subtotal, and then no line takes the remainder.
            Dim lastLine As Integer = lines.FindLastIndex(Function(l) l("dou_sub") <> 0)
            If lines.Count > 0 Then
                ' The header takes its location from the first detail line.
                c.Row("var_locid") = lines(0)("var_locid")
                If SysNegative() Then
                    writer = New DiscountCalculator.LedgerWriter()
                    writer.Owner = Me
                    Form._dataSet.Tables(3).Rows.Clear()
                    writer.LineNo = 1
                    lines.ForEach(AddressOf writer.WriteRow)
                    ' The local table is cleared and refilled first, then the server table
                    ' pos_sys_tem_ar_in is emptied. The command builder supplies the insert
                    ' commands that Update needs to push the new rows.
                    DeleteTable("pos_sys_tem_ar_in", Nothing)
                    builder = New MySqlCommandBuilder(Form._dataAdapters(3))
                    Form._dataAdapters(3).Update(Form._dataSet.Tables(3))
                    ' If SysNegativeMsg returns True, the import is flagged to stop and this
                    ' header's lines keep their original discount and tax.
                    If SysNegativeMsg("POS-AR-IN", NullOK(c.Row("var_id")), "SAVE") Then
                        AbortRequested = True
                        Return
                    End If
                End If
                For i As Integer = 0 To lines.Count - 1
                    ' Lines with no subtotal get no share, which also avoids dividing by a zero
                    ' subtotal for dou_disper.
                    If lines(i)("dou_sub") = 0 Then Continue For
                    If discount > 0 Then
                        If i = lastLine Then
                            ' The last line with a subtotal takes whatever discount is left rather than its
                            ' percentage share, so the line discounts always add up to the header
                            ' discount. Example: subtotal 200 and discount 10 give 5%; lines of
                            ' 120 and 80 get 6, then the remaining 4.
                            lines(i)("dou_disdol") = ToDouble(lines(i)("dou_disdol") + discount, CInt(RoundingDigits))
                            lines(i)("dou_disper") = ToDouble(lines(i)("dou_disdol") * 100 / lines(i)("dou_sub"), P_DEC_PER_SYS)
                            lines(i)("dou_net") = ToDouble(lines(i)("dou_sub") - lines(i)("dou_disdol"), CInt(RoundingDigits))
                        Else
                            ' Each share is capped at the discount still left, so rounding can
                            ' never hand out more than the header discount.
                            lineDiscount = ToDouble(lines(i)("dou_sub") * discountPercent / 100, CInt(RoundingDigits))
                            If lineDiscount > discount Then lineDiscount = discount
                            ' The running line discount is rounded to 6 places here, while the
                            ' last line uses RoundingDigits.
                            lines(i)("dou_disdol") = ToDouble(lines(i)("dou_disdol") + lineDiscount, 6)
                            lines(i)("dou_disper") = ToDouble(lines(i)("dou_disdol") * 100 / lines(i)("dou_sub"), P_DEC_PER_SYS)
                            lines(i)("dou_net") = ToDouble(lines(i)("dou_sub") - lines(i)("dou_disdol"), CInt(RoundingDigits))
                            discount = ToDouble(discount - lineDiscount, CInt(RoundingDigits))
                        End If
                        ' The fund columns mirror the new discount and net values.
                        lines(i)("dou_fundisdol") = lines(i)("dou_disdol")
                        lines(i)("dou_funnet") = lines(i)("dou_net")
                    End If
                    ' Tax is applied after the discount in the same pass, so dou_net already
                    ' includes this line's new discount when the tax share is taken from it.
                    If tax > 0 Then
                        If i = lastLine Then
                            ' The last line takes the tax that is left. Example: at 10%, lines
                            ' with nets of 114 and 76 get 11.4, then the remaining 7.6.
                            lines(i)("dou_taxdol") = ToDouble(lines(i)("dou_taxdol") + tax, CInt(RoundingDigits))
                            lines(i)("dou_taxper") = ToDouble(lines(i)("dou_taxdol") * 100 / lines(i)("dou_net"), P_DEC_PER_SYS)
                        Else
                            lineTax = ToDouble(lines(i)("dou_net") * taxPercent / 100, CInt(RoundingDigits))
                            If lineTax > tax Then lineTax = tax
                            lines(i)("dou_taxdol") = ToDouble(lines(i)("dou_taxdol") + lineTax, CInt(RoundingDigits))
                            lines(i)("dou_taxper") = ToDouble(lines(i)("dou_taxdol") * 100 / lines(i)("dou_net"), P_DEC_PER_SYS)
                            tax = ToDouble(tax - lineTax, 6)
                        End If
                        ' Any line that receives tax is flagged as VAT.
                        lines(i)("tin_vat") = 1
                        lines(i)("dou_funtaxdol") = lines(i)("dou_taxdol")
                    End If
                Next
                ' The summary row holds the header id, fixed code, currency and rate values, then
                ' the header's net in all three amount columns.
                OutputTable.Rows.Add(c.Row("var_id"), "M001", "USD", "1", c.Row("dou_net"), c.Row("dou_net"), c.Row("dou_net"))
            Else
                ' A header with no detail lines is dropped from HeaderTable.
                HeaderTable.Rows.Remove(c.Row)
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the header discount from its lines. The header's dollar discount is set to
        ''' whatever TotalDiscount holds after AddLine has run on each line.
        ''' </summary>
        Public Sub ApplyCashDiscount(r As DataRow)
            Dim c As New CashDiscountAllocator()
            c.Row = r
            c.Owner = Me
            TotalDiscount = 0
            TotalTax = 0
            DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf c.IsLineOfEntry).ToList().ForEach(AddressOf c.AddLine)
            c.Row("dou_disdol") = TotalDiscount
            c.Row("dou_fundisdol") = TotalDiscount
            ' Percentage against the subtotal rounded to 2 places, or 0 when that subtotal is 0.
            ' Example: subtotal 250 and discount 12.5 give 5.
            c.Row("dou_disper") = If(ToDouble(c.Row("dou_sub"), 2) = 0, 0, ToDouble(TotalDiscount * 100 / ToDouble(c.Row("dou_sub"), 2), 2))
        End Sub

        ''' <summary>
        ''' True only when some row in ledger table 0 matches, but no row has the two-part key of
        ''' this var_id and "Open". The key lookup needs a two-column primary key.
        ''' </summary>
        Public Function IsNewOpenOrder(r As DataRow) As Boolean
            Dim c As New OpenOrderChecker()
            c.Row = r
            Dim found As Boolean = Not IsNothing(LedgerDataSet.Tables(0).Rows.Cast(Of DataRow)().Where(AddressOf c.IsMatch).FirstOrDefault())
            Return found And IsNothing(LedgerDataSet.Tables(0).Rows.Find(New Object() {c.Row("var_id"), "Open"}))
        End Function

        ''' <summary>
        ''' Returns True for types not listed in ExcludedTypes.
        ''' </summary>
        Public Function IsExcludedType(r As DataRow) As Boolean
            Return Not ExcludedTypes.Contains(NullOK(r("var_type")))
        End Function

        ''' <summary>
        ''' Each missing-reference check is True when Find on the given table's primary key returns
        ''' no row.
        ''' </summary>
        Public Function IsMissingCustomer(r As DataRow) As Boolean
            Return IsNothing(LedgerDataSet.Tables(1).Rows.Find(r("var_cusid")))
        End Function

        Public Function IsMissingEmployee(r As DataRow) As Boolean
            Return IsNothing(LedgerDataSet.Tables(10).Rows.Find(r("var_empid")))
        End Function

        ''' <summary>
        ''' Unlike ImportBatch.IsPriceCodeMissing, a blank price code is not let through here.
        ''' </summary>
        Public Function IsMissingPriceCode(r As DataRow) As Boolean
            Return IsNothing(LedgerDataSet.Tables(11).Rows.Find(r("var_pricecode")))
        End Function

        ''' <summary>
        ''' True only when some header row matches c.IsMatch and the location id is not in table 4.
        ''' </summary>
        Public Function IsMissingLocation(r As DataRow) As Boolean
            Dim c As New LocationChecker()
            c.Row = r
            Return Not IsNothing(HeaderTable.Rows.Cast(Of DataRow)().Where(AddressOf c.IsMatch).FirstOrDefault()) And IsNothing(LedgerDataSet.Tables(4).Rows.Find(c.Row("var_locid")))
        End Function

        ''' <summary>
        ''' Same location rule, but the matching row is looked for in DetailTable.
        ''' </summary>
        Public Function IsMissingDetailLocation(r As DataRow) As Boolean
            Dim c As New DetailLocationChecker()
            c.Row = r
            Return Not IsNothing(DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf c.IsMatch).FirstOrDefault()) And IsNothing(LedgerDataSet.Tables(4).Rows.Find(c.Row("var_locid")))
        End Function

        ''' <summary>
        ''' True only when a detail row matches c.IsMatch and the item id is not in table 5.
        ''' </summary>
        Public Function IsMissingItem(r As DataRow) As Boolean
            Dim c As New ItemChecker()
            c.Row = r
            Return Not IsNothing(DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf c.IsMatch).FirstOrDefault()) And IsNothing(LedgerDataSet.Tables(5).Rows.Find(c.Row("var_itemid")))
        End Function
    End Class


End Class
