' Nested helper classes each hold a reference row, and sometimes a counter or an owner, so that
' one of their instance methods can be passed as a delegate to LINQ Where or List.ForEach over
' DataTable rows. The caller must set that reference field before the delegate runs. The copiers
' add rows to target tables and advance their own line counters, so the starting number must be
' set for each entry. The journal import context checks source rows against LookupData tables and
' against the first matching row of TransactionLines, and ImportEntry then totals an entry's item
' lines and writes one header row to GlRows. DecimalPlaces is shared state that the amount checks
' overwrite, and the progress methods drive the form's label, percent text and indicator.
Imports MySql.Data.MySqlClient
Imports System.ComponentModel
Imports CustomClass

Partial Public Class SYS_IE
	Inherits System.Windows.Forms.Form

    Partial Class EntryFilters

#Region "Import From Temp to Real"


        ''' <summary>
        ''' Holds the header row that a nested EntryCopier reads through its Holder field.
        ''' </summary>
        Class EntryHolder

            ''' <summary>
            ''' MatchesEntryNo selects the lines of Holder.Row, and CopyRow copies them, so Holder,
            ''' Owner and the starting LineNumber must all be set before either method is used as a
            ''' delegate.
            ''' </summary>
            Class EntryCopier

                Class ItemRowCopier
                    Public ItemLineNumber As Integer
                    Public Owner As EntryFilters
                    Public Sub CopyItemRow(r1 As DataRow)

                        Owner.ImportForm._dataSet.Tables(2).Rows.Add(ItemLineNumber, r1.Item("Item ID"), r1.Item("From Location ID"), r1.Item("Uom ID"), CustomModule.ToDouble(r1.Item("Quantity"), Owner.QuantityPrecision))
                        ItemLineNumber += 1

                    End Sub

                End Class

                Public LineNumber As Integer
                Public Holder As EntryHolder
                Public Owner As EntryFilters
                ''' <summary>
                ''' Both sides go through NullOK before they are compared. Holder must be assigned
                ''' first, or Me.Holder.Row throws a NullReferenceException.
                ''' </summary>
                Public Function MatchesEntryNo(r1 As DataRow) As Boolean
                    Return (CustomModule.NullOK(r1.Item("Entry No")) = CustomModule.NullOK(Me.Holder.Row.Item("Entry No")))

                End Function

                Public Sub CopyRow(r1 As DataRow)

                    ' LineNumber is the line's number within its entry (the table numbers its rows
                    ' itself).
                    Owner.ItemTable.Rows.Add(r1.Item("Entry No"), LineNumber, r1.Item("Item ID"), r1.Item("Description"), r1.Item("From Location ID"), r1.Item("To Location ID"), r1.Item("Class ID"), r1.Item("Uom ID"), CustomModule.ToDouble(r1.Item("Quantity"), Owner.QuantityPrecision))
                    ' Incrementing after the add keeps the numbering consecutive across one
                    ' ForEach pass. The counter does not reset by itself, so a new entry needs
                    ' LineNumber set again.
                    LineNumber += 1

                End Sub
            End Class

            ''' <summary>
            ''' The entry header row that the copiers compare against.
            ''' </summary>
            Public Row As DataRow
        End Class

        ''' <summary>
        ''' Compares a row's var_id with the Entry No of Row. Unlike ProgressUpdater.MatchesVarId,
        ''' the strings are not lowercased before the comparison.
        ''' </summary>
        Class OpenEntryMatcher
            Public Row As DataRow
            Public Function MatchesVarId(r1 As DataRow) As Boolean
                Return (CustomModule.NullOK(r1.Item("var_id")) = CustomModule.NullOK(Me.Row.Item("Entry No")))

            End Function
        End Class

        Class FromLocationMatcher
            Public Row As DataRow
#Region "General Item Sale"
            ''' <summary>
            ''' A row matches only when its Entry No equals Row's and its Type is exactly "General
            ''' Item Sale". And does not short-circuit, so both columns are read on every call, and
            ''' a missing column throws even when the first test fails.
            ''' </summary>
            Public Function MatchesGeneralItemSale(r1 As DataRow) As Boolean
                Return (CustomModule.NullOK(r1.Item("Entry No")) = CustomModule.NullOK(Me.Row.Item("Entry No"))) And
                        (CustomModule.NullOK(r1.Item("Type")) = "General Item Sale")
            End Function

#End Region

        End Class

        Class GeneralItemSaleRowFilter
            Public Row As DataRow
#Region "General Item Sale"
            ''' <summary>
            ''' Same two-part test as above: equal Entry No, and a Type of exactly "General Item
            ''' Sale".
            ''' </summary>
            Public Function MatchesGeneralItemSale(r1 As DataRow) As Boolean
                Return (CustomModule.NullOK(r1.Item("Entry No")) = CustomModule.NullOK(Me.Row.Item("Entry No"))) And
                        (CustomModule.NullOK(r1.Item("Type")) = "General Item Sale")
            End Function
#End Region

        End Class

        Class InventoryTransferFilter
            Public Row As DataRow
#Region "Inventory Transfer"
            ''' <summary>
            ''' A row matches when its Entry No equals Row's and its Type is exactly "Inventory
            ''' Transfer". Both sides of And are always evaluated.
            ''' </summary>
            Public Function MatchesInventoryTransfer(r1 As DataRow) As Boolean
                Return (CustomModule.NullOK(r1.Item("Entry No")) = CustomModule.NullOK(Me.Row.Item("Entry No"))) And
                        (CustomModule.NullOK(r1.Item("Type")) = "Inventory Transfer")
            End Function

#End Region

        End Class

        Class InventoryTransferRowFilter
            Public Row As DataRow
#Region "Inventory Transfer"
            ''' <summary>
            ''' Same Entry No and "Inventory Transfer" test, with both column reads always
            ''' evaluated.
            ''' </summary>
            Public Function MatchesInventoryTransfer(r1 As DataRow) As Boolean
                Return (CustomModule.NullOK(r1.Item("Entry No")) = CustomModule.NullOK(Me.Row.Item("Entry No"))) And
                        (CustomModule.NullOK(r1.Item("Type")) = "Inventory Transfer")
            End Function
#End Region

        End Class

        ''' <summary>
        ''' These members touch form controls directly, so they must run on the UI thread. Target
        ''' must be set before MatchesVarId is used as a predicate.
        ''' </summary>
        Class ProgressUpdater
            Public Target As DataRow
            Public Owner As EntryFilters

            Public Sub UpdateProgressText()
                ' The count shown lags CompletedCount by one. With CompletedCount 5 and
                ' ProgressMaximum 20, the label reads "4 of 20" and the percent text reads "20 %".
                Owner.ImportForm.lblLoading.Text = "Now importing " & Owner.ImportForm.ProgressValue & " " & Owner.CompletedCount - 1 & " of " & Owner.ProgressMaximum & " records"
                ' / always yields a Double, so a ProgressMaximum of zero gives infinity or NaN
                ' text instead of an exception.
                Owner.ImportForm.PercentLabel.Text = ((Owner.CompletedCount - 1) * 100 / Owner.ProgressMaximum).ToString("0.##") & " %"
                ' There is no bound check here, so callers must not call this more times than the
                ' indicator's Maximum allows.
                Owner.ImportForm.ProgressIndicator.Value += 1

            End Sub

            ''' <summary>
            ''' Removing rows from ItemTable while enumerating ItemTable.Rows itself throws, so
            ''' ForEach with this action must run over a separate list such as one built with
            ''' ToList.
            ''' </summary>
            Public Sub RemoveRow(r1 As DataRow)

                Owner.ItemTable.Rows.Remove(r1)

            End Sub

            Public Function MatchesVarId(r1 As DataRow) As Boolean

                ' Both values are lowercased, so "ABC" and "abc" count as the same id.
                Return (CustomModule.NullOK(r1.Item("var_id")).ToLower = CustomModule.NullOK(Me.Target.Item("var_id")).ToLower)

            End Function
        End Class

#End Region

    End Class

    Partial Class UnusedJournalEntryImportContext
        Public SourceEntries As DataTable
        ''' <summary>
        ''' Receives one header row per ImportEntry call, with values given in column order.
        ''' </summary>
        Public GlRows As DataTable
        ''' <summary>
        ''' ImportEntry scans this table for the lines that belong to the entry being imported.
        ''' </summary>
        Public ItemLines As DataTable
        ''' <summary>
        ''' The checks look up only the first row here that matches an entry. Its presence, and its
        ''' Currency ID, decide several results.
        ''' </summary>
        Public TransactionLines As DataTable
        ''' <summary>
        ''' The checks call Rows.Find on tables 0 to 4, which needs each table's primary key to be
        ''' set. Table 0 uses a two-column key of entry number and status.
        ''' </summary>
        Public LookupData As DataSet
        ''' <summary>
        ''' Compared with an uppercased account currency, so a lowercase value never matches.
        ''' </summary>
        Public BaseCurrency As String
        ''' <summary>
        ''' HasInvalidAmount and IsUnbalanced overwrite this only when they find the currency.
        ''' Otherwise the value left by the previous row is used, so results depend on the order of
        ''' the calls.
        ''' </summary>
        Public DecimalPlaces As Integer
        Public SkippedCount As Integer
        ''' <summary>
        ''' Must be assigned before IsSourceAllowed runs, and matching is exact.
        ''' </summary>
        Public ExcludedSources() As String
        Public TotalRecords As Integer
        Public ProcessedRecords As Integer
        Public Form As SYS_IE


#Region "Check"
        ''' <summary>
        ''' Returns True when Tables(0) has a row whose int_jid equals the entry number but has no
        ''' row keyed (entry number, "Open"). An entry with no link at all returns False.
        ''' </summary>
        Public Function HasNoOpenEntry(r As DataRow) As Boolean
            Dim filter As New JournalLinkFilter()
            filter.Entry = r
            Dim hasLink As Boolean = Not IsNothing(LookupData.Tables(0).Rows.Cast(Of DataRow).Where(New Func(Of DataRow, Boolean)(AddressOf filter.MatchesJournalId)).FirstOrDefault)

            ' And does not short-circuit, so Find runs even when hasLink is False. The array must
            ' follow the key's column order.
            Return hasLink And IsNothing(LookupData.Tables(0).Rows.Find({filter.Entry.Item("Entry No"), "Open"}))

        End Function

        ''' <summary>
        ''' Returns True when the NullOK form of Source is absent from ExcludedSources.
        ''' </summary>
        Public Function IsSourceAllowed(r As DataRow) As Boolean
            Return (Not ExcludedSources.Contains(CustomModule.NullOK(r.Item("Source"))))
        End Function

#Region "Currency"
        Public Function HasNoCurrency(r As DataRow) As Boolean

            ' Returns True when the Currency ID is not a primary key of Tables(3).
            Return (IsNothing(LookupData.Tables(3).Rows.Find(r.Item("Currency ID"))))

        End Function
#End Region

#Region "Account"
        ''' <summary>
        ''' Flags a row only when some transaction line shares its Entry No and the row's own
        ''' Account ID is missing from Tables(2). An entry with no transaction line is never
        ''' flagged.
        ''' </summary>
        Public Function HasUnmatchedAccount(r As DataRow) As Boolean
            Dim filter As New EntryNoFilter()
            filter.Entry = r

            Return (Not IsNothing(Me.TransactionLines.Rows.Cast(Of DataRow).Where(New Func(Of DataRow, Boolean)(AddressOf filter.MatchesEntryNo)).FirstOrDefault) And
                                              IsNothing(LookupData.Tables(2).Rows.Find(filter.Entry.Item("Account ID"))))

        End Function

#Region "Forex Refer"
        ''' <summary>
        ''' Compares the row's account currency with the currency of the entry's first transaction
        ''' line. Account "EUR", line "USD" and base "MYR" give True, and account "usd" with line
        ''' "USD" gives False.
        ''' </summary>
        Public Function HasCurrencyMismatch(r As DataRow) As Boolean
            Dim checker As New AccountCurrencyChecker()
            checker.Entry = r
            Dim entryLine As DataRow = Me.TransactionLines.Rows.Cast(Of DataRow).Where(New Func(Of DataRow, Boolean)(AddressOf checker.IsSameEntryNo)).FirstOrDefault
            If Not IsNothing(entryLine) Then
                ' Find returns Nothing for an unknown account, and r1.Item would then throw. This
                ' check therefore needs rows with unmatched accounts removed by
                ' HasUnmatchedAccount first.
                Dim r1 As DataRow = LookupData.Tables(2).Rows.Find(checker.Entry.Item("Account ID"))
                Return Not (CustomModule.NullOK(r1.Item("var_cur")).ToUpper = CustomModule.NullOK(entryLine.Item("Currency ID")).ToUpper) And
                                Not (CustomModule.NullOK(r1.Item("var_cur")).ToUpper = BaseCurrency)
            Else
                ' An entry with no transaction line is never reported as a mismatch.
                Return False
            End If

        End Function


        ''' <summary>
        ''' Mirrors HasUnmatchedAccount but looks up the row's Class ID in Tables(1).
        ''' </summary>
        Public Function HasNoClass(r As DataRow) As Boolean
            Dim filter As New EntryNoFilterSecond()
            filter.EntryRow = r

            Return (Not IsNothing(Me.TransactionLines.Rows.Cast(Of DataRow).Where(New Func(Of DataRow, Boolean)(AddressOf filter.IsSameEntryNo)).FirstOrDefault) And
                                              IsNothing(LookupData.Tables(1).Rows.Find(filter.EntryRow.Item("Class ID"))))

        End Function
#End Region
#End Region

#End Region

#Region "Import Data"
        ''' <summary>
        ''' Debit 100 with Credit 0 is valid, Debit 50 with Credit 50 is invalid, and any negative
        ''' side is invalid. Both sides at zero passes.
        ''' </summary>
        Public Function HasInvalidAmount(r As DataRow) As Boolean
            Dim filter As New EntryNoFilterThird()
            filter.EntryRow = r
            Dim r1 As DataRow = Me.TransactionLines.Rows.Cast(Of DataRow).Where(New Func(Of DataRow, Boolean)(AddressOf filter.IsSameEntryNo)).FirstOrDefault
            If Not IsNothing(r1) Then
                Dim r2 As DataRow = LookupData.Tables(4).Rows.Find(r1.Item("Currency ID"))
                If Not IsNothing(r2) Then
                    ' The column value is assigned to an Integer by implicit conversion and then
                    ' stays in effect for later rows.
                    DecimalPlaces = r2.Item("int_amt")
                End If
            End If

            Return (CustomModule.ToDouble(filter.EntryRow.Item("Debit"), DecimalPlaces) <> 0 And CustomModule.ToDouble(filter.EntryRow.Item("Credit"), DecimalPlaces) <> 0) Or (CustomModule.ToDouble(filter.EntryRow.Item("Debit"), DecimalPlaces) < 0 Or CustomModule.ToDouble(filter.EntryRow.Item("Credit"), DecimalPlaces) < 0)

        End Function
        Public Function IsUnbalanced(r As GroupTotals(Of DataRow, Double, Double)) As Boolean
            Dim filter As New GroupedRowFilter()
            filter.Group = r
            Dim r1 As DataRow = Me.TransactionLines.Rows.Cast(Of DataRow).Where(New Func(Of DataRow, Boolean)(AddressOf filter.IsSameEntryNo)).FirstOrDefault
            If Not IsNothing(r1) Then
                Dim r2 As DataRow = LookupData.Tables(4).Rows.Find(r1.Item("Currency ID"))
                If Not IsNothing(r2) Then
                    DecimalPlaces = r2.Item("int_amt")
                End If
            End If

            Return CustomModule.ToDouble(filter.Group.SumDebit, DecimalPlaces) <> CustomModule.ToDouble(filter.Group.SumCredit, DecimalPlaces)

        End Function
        ''' <summary>
        ''' Collects the item lines the posting state accepts and applies ApplyPosting to each of
        ''' them in turn. It then writes one GlRows header row whose debit and credit totals each
        ''' appear twice.
        ''' </summary>
        Public Sub ImportEntry(r As DataRow)
            Dim posting As New LedgerPosting()
            posting.Row = r
            Dim state As New LedgerPosting.PostingState()
            state.Context = Me
            state.Owner = posting
            state.Rate = 1
            Dim lines As List(Of DataRow) = Me.ItemLines.Rows.Cast(Of DataRow).Where(New Func(Of DataRow, Boolean)(AddressOf state.IsOwnerEntry)).ToList
            ' Line numbering restarts at 1 for every entry.
            state.LineCounter = 1
            lines.ForEach(New Action(Of DataRow)(AddressOf state.ApplyPosting))

            ' An existing "Open" row keeps its original creator and creation time, while a new
            ' entry records CustomModule.UID and Now as the creator.
            Dim r2 As DataRow = LookupData.Tables(0).Rows.Find({posting.Row.Item("Entry No"), "Open"})
            If IsNothing(r2) Then
                Me.GlRows.Rows.Add(posting.Row.Item("Entry No"), CDate(posting.Row.Item("Date (dd-MMM-YYYY)")), posting.Row.Item("Source"), posting.Row.Item("Prefix ID"), posting.Row.Item("Source Entry No"),
                                   posting.Row.Item("Source Type"), posting.Row.Item("Reference"), posting.Row.Item("Remark"), "GL", CustomModule.UID, Now, CustomModule.UID, Now,
                                   posting.Row.Item("Currency ID"), CustomModule.ToDouble(posting.Row.Item("Exchange Rate"), state.Rate), state.DebitTotal, state.DebitTotal, state.CreditTotal, state.CreditTotal
                                   )
            Else

                Me.GlRows.Rows.Add(posting.Row.Item("Entry No"), CDate(posting.Row.Item("Date (dd-MMM-YYYY)")), posting.Row.Item("Source"), posting.Row.Item("Prefix ID"), posting.Row.Item("Source Entry No"),
                                   posting.Row.Item("Source Type"), posting.Row.Item("Reference"), posting.Row.Item("Remark"), "GL", r2.Item("var_create"), r2.Item("dat_create"), CustomModule.UID, Now,
                                   posting.Row.Item("Currency ID"), CustomModule.ToDouble(posting.Row.Item("Exchange Rate"), state.Rate), state.DebitTotal, state.DebitTotal, state.CreditTotal, state.CreditTotal
                                   )
            End If


        End Sub

#End Region

#Region "Import"
        ''' <summary>
        ''' Readies the indicator for TotalRecords steps. It must run on the UI thread, and
        ''' TotalRecords must be set first.
        ''' </summary>
        Public Sub ResetProgress()
            Me.Form.ProgressIndicator.Value = 0
            Me.Form.ProgressIndicator.Maximum = Me.TotalRecords

        End Sub

        ''' <summary>
        ''' Does the same reset as ResetProgress.
        ''' </summary>
        Public Sub ResetProgressBar()
            Me.Form.ProgressIndicator.Value = 0
            Me.Form.ProgressIndicator.Maximum = Me.TotalRecords
        End Sub

        ''' <summary>
        ''' Call once per row. The label update is queued to the UI thread with BeginInvoke and runs
        ''' later, so it can read a ProcessedRecords that other calls have already advanced.
        ''' </summary>
        Public Sub AdvanceProgress(r As DataRow)
            Form.BeginInvoke(New UiCallback(AddressOf UpdateProgressLabel))
            Me.ProcessedRecords += 1
            ' SetAdded only works on a row whose state is Unchanged, so the same row cannot be
            ' passed twice without accepting changes in between.
            r.SetAdded()
            ' Pauses at least one millisecond per row, so N rows add at least N milliseconds.
            Threading.Thread.Sleep(1)
        End Sub

        Public Sub UpdateProgressLabel()
            ' Increments stop one below the total. With TotalRecords 10, Value reaches at most 9,
            ' and FinishProgress then fills the indicator.
            If Me.Form.ProgressIndicator.Value < Me.TotalRecords - 1 Then
                Me.Form.lblLoading.Text = "Now importing " & Me.Form.ProgressValue & " " & Me.ProcessedRecords - 1 & " of " & Me.TotalRecords & " records"
                Me.Form.PercentLabel.Text = ((Me.ProcessedRecords - 1) * 100 / Me.TotalRecords).ToString("0.##") & " %"
                Me.Form.ProgressIndicator.Value += 1
            End If

        End Sub

        ''' <summary>
        ''' Run after the last row so the indicator reaches Maximum even though UpdateProgressLabel
        ''' stops short of it.
        ''' </summary>
        Public Sub FinishProgress()
            Me.Form.lblLoading.Text = "Now importing " & Me.Form.ProgressValue & " " & Me.ProcessedRecords - 1 & " of " & Me.TotalRecords & " records"
            Me.Form.PercentLabel.Text = ((Me.ProcessedRecords - 1) * 100 / Me.TotalRecords).ToString("0.##") & " %"
            Me.Form.ProgressIndicator.Value = Me.Form.ProgressIndicator.Maximum

        End Sub
#End Region

        ''' <summary>
        ''' Used by HasNoOpenEntry to find lookup rows whose int_jid equals the entry number.
        ''' </summary>
        Class JournalLinkFilter
            Public Entry As DataRow
            Public Function MatchesJournalId(r1 As DataRow) As Boolean
                Return (CustomModule.NullOK(r1.Item("int_jid")) = CustomModule.NullOK(Me.Entry.Item("Entry No")))
            End Function
        End Class

        ''' <summary>
        ''' Predicate for transaction lines that share Entry's Entry No. Entry must be set first.
        ''' </summary>
        Class EntryNoFilter
            Public Entry As DataRow
            Public Function MatchesEntryNo(r1 As DataRow) As Boolean
                Return (CustomModule.NullOK(r1.Item("Entry No")) = CustomModule.NullOK(Me.Entry.Item("Entry No")))
            End Function
        End Class

        Partial Class AccountCurrencyChecker
            ''' <summary>
            ''' Holds the row whose Account ID HasCurrencyMismatch looks up.
            ''' </summary>
            Public Entry As DataRow
        End Class

    End Class
End Class
