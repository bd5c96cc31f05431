' Validates imported entry rows against lookup tables held in a DataSet and reports import
' progress on the owning form. EntryImporter and EntryFilters follow the same pattern. Each has
' predicates that look up a row's Class ID in Tables(1), location IDs in Tables(2), Item ID in
' Tables(3) and Item ID plus Uom ID in Tables(4). Small nested classes keep a row in a public
' field, so one of their instance methods can serve as a Where or ForEach delegate. Progress runs
' in a fixed order: a reset sets the bar to zero and sizes it to the row count, each row posts a
' UI update through BeginInvoke and bumps a counter, and a completion call fills the bar.
' EntryFilters.ImportTransfer copies one entry's lines and header, and its SysNegativeMsg branch
' can set SaveAborted, which stops all later entries.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class EntryImporter '檔案匯入

        ''' <summary>
        ''' True when the row's Type, read through NullOK, is not among ColumnNames, so a row whose
        ''' Type is listed there is rejected.
        ''' </summary>
        Public Function IsAllowedType(r As DataRow) As Boolean
            Return Not ColumnNames.Contains(NullOK(r("Type")))
        End Function

        ''' <summary>
        ''' Find searches ImportData.Tables(1) by its primary key, so that table must have one or
        ''' Find throws MissingPrimaryKeyException; True means the Class ID has no match.
        ''' </summary>
        Public Function IsClassMissing(r As DataRow) As Boolean
            Return IsNothing(ImportData.Tables(1).Rows.Find(r("Class ID")))
        End Function

        ''' <summary>
        ''' True only when DetailTable holds a row with the same Entry No and Type "General Item
        ''' Sale" and the From Location ID is absent from ImportData.Tables(2); And evaluates both
        ''' sides, so the Find runs even when no such row exists.
        ''' </summary>
        Public Function IsMissingFromLocation(r As DataRow) As Boolean
            Dim matcher As New GeneralSaleMatcher()
            matcher.Row = r
            Return Not IsNothing(DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.IsSameEntryGeneralSale).FirstOrDefault()) And IsNothing(ImportData.Tables(2).Rows.Find(matcher.Row("From Location ID")))
        End Function

        ''' <summary>
        ''' Same test as IsMissingFromLocation, applied to To Location ID.
        ''' </summary>
        Public Function IsMissingToLocation(r As DataRow) As Boolean
            Dim matcher As New GeneralSaleTargetMatcher()
            matcher.Row = r
            Return Not IsNothing(DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesGeneralSaleEntry).FirstOrDefault()) And IsNothing(ImportData.Tables(2).Rows.Find(matcher.Row("To Location ID")))
        End Function

        ''' <summary>
        ''' Same lookup as IsClassMissing against ImportData.Tables(1).
        ''' </summary>
        Public Function IsClassMissingFromItems(r As DataRow) As Boolean
            Return IsNothing(ImportData.Tables(1).Rows.Find(r("Class ID")))
        End Function

        ''' <summary>
        ''' Applies only when DetailTable has an "Inventory Transfer" row for this Entry No; then
        ''' True when Item ID has no match in ImportData.Tables(3).
        ''' </summary>
        Public Function IsMissingItem(r As DataRow) As Boolean
            Dim matcher As New TransferMatcher()
            matcher.Row = r
            Return Not IsNothing(DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.IsSameEntryTransfer).FirstOrDefault()) And IsNothing(ImportData.Tables(3).Rows.Find(matcher.Row("Item ID")))
        End Function

        Public Function IsMissingItemUom(r As DataRow) As Boolean
            Dim matcher As New TransferItemMatcher()
            matcher.Row = r
            ' Tables(4) is keyed on two columns, so the array lists Item ID then Uom ID in key
            ' order; a value count that differs from the key's column count makes Find throw
            ' ArgumentException.
            Return Not IsNothing(DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.IsSameEntryTransferItem).FirstOrDefault()) And IsNothing(ImportData.Tables(4).Rows.Find(New Object() {matcher.Row("Item ID"), matcher.Row("Uom ID")}))
        End Function

        ''' <summary>
        ''' Both reset methods zero the bar and size it to ProcessedCount; one must run before the
        ''' first AdvanceRow so UpdateProgressLabel's bound check uses the right maximum.
        ''' </summary>
        Public Sub ResetProgressBar()
            Owner.ProgressIndicator.Value = 0
            Owner.ProgressIndicator.Maximum = ProcessedCount
        End Sub

        Public Sub InitializeProgressBar()
            Owner.ProgressIndicator.Value = 0
            Owner.ProgressIndicator.Maximum = ProcessedCount
        End Sub

        Public Sub AdvanceRow(r As DataRow)
            ' BeginInvoke queues the update on the UI thread and returns at once, so
            ' UpdateProgressLabel may read ProcessedCount2 after the increment below.
            Owner.BeginInvoke(New UiCallback(AddressOf UpdateProgressLabel))
            ProcessedCount2 += 1
            ' SetAdded marks the row Added so a later DataAdapter.Update inserts it; it throws
            ' InvalidOperationException unless the row is Unchanged.
            r.SetAdded()
            Threading.Thread.Sleep(1)
        End Sub

        Public Sub UpdateProgressLabel()
            ' The guard stops one step short of ProcessedCount, so Value never passes Maximum;
            ' CompleteProgress makes the last jump. Example: ProcessedCount 10 and ProcessedCount2
            ' 4 show "3 of 10" and "30 %", and 2 of 4 done with ProcessedCount 3 shows "33.33 %".
            If Owner.ProgressIndicator.Value < ProcessedCount - 1 Then
                Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & (ProcessedCount2 - 1) & " of " & ProcessedCount & " records"
                ' "/" yields a Double, so a zero ProcessedCount gives infinity or NaN text rather
                ' than an exception.
                Owner.PercentLabel.Text = ((ProcessedCount2 - 1) * 100 / ProcessedCount).ToString("0.##") & " %"
                Owner.ProgressIndicator.Value += 1
            End If
        End Sub

        Public Sub CompleteProgress()
            Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & (ProcessedCount2 - 1) & " of " & ProcessedCount & " records"
            Owner.PercentLabel.Text = ((ProcessedCount2 - 1) * 100 / ProcessedCount).ToString("0.##") & " %"
            ' Sets Value straight to Maximum, so the bar is full however many queued updates ran.
            Owner.ProgressIndicator.Value = Owner.ProgressIndicator.Maximum
        End Sub

        Friend Class EntryHolder
            Public Row As DataRow

            Friend Class EntryContext
                Public LineNumber As Integer
                Public Entry As EntryHolder
                Public Job As EntryImporter

                ''' <summary>
                ''' Compares Entry No as text through NullOK, selecting every line of the held entry
                ''' when used as a Where predicate.
                ''' </summary>
                Public Function MatchesEntry(r1 As DataRow) As Boolean
                    Return NullOK(r1("Entry No")) = NullOK(Entry.Row("Entry No"))
                End Function

                Public Sub AddLine(r1 As DataRow)
                    ' LineNumber is the line's number within its entry (the table numbers its rows
                    ' itself).
                    Job.HeaderTable.Rows.Add(r1("Entry No"), LineNumber, r1("Item ID"), r1("Description"), r1("From Location ID"), r1("To Location ID"), r1("Class ID"), r1("Uom ID"), ToDouble(r1("Quantity"), Job.BatchNumber))
                    ' Incremented after each add, so a caller that sets LineNumber to 1 before a
                    ' ForEach gets lines numbered 1, 2, 3.
                    LineNumber += 1
                End Sub

                Friend Class EntryWriter
                    Public ItemSeq As Integer
                    Public Job As EntryImporter

                    ''' <summary>
                    ''' Writes one row into Owner._dataSet.Tables(2) numbered by ItemSeq, which the
                    ''' caller must seed; the location written is From Location ID.
                    ''' </summary>
                    Public Sub AddLocationLine(r1 As DataRow)
                        Job.Owner._dataSet.Tables(2).Rows.Add(ItemSeq, r1("Item ID"), r1("From Location ID"), r1("Uom ID"), ToDouble(r1("Quantity"), Job.BatchNumber))
                        ItemSeq += 1
                    End Sub
                End Class
            End Class
        End Class

        Friend Class OpenEntryCheck
            Public Row As DataRow

            ''' <summary>
            ''' Matches a row whose var_id equals this row's Entry No, both read through NullOK.
            ''' </summary>
            Public Function MatchesVariableEntry(r1 As DataRow) As Boolean
                Return NullOK(r1("var_id")) = NullOK(Row("Entry No"))
            End Function
        End Class

        Friend Class GeneralSaleMatcher
            Public Row As DataRow

            ''' <summary>
            ''' Both comparisons are evaluated; a row matches only with the same Entry No and a Type
            ''' of exactly "General Item Sale", compared case-sensitively.
            ''' </summary>
            Public Function IsSameEntryGeneralSale(r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(Row("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function
        End Class

        Friend Class GeneralSaleTargetMatcher
            Public Row As DataRow

            ''' <summary>
            ''' Same test as GeneralSaleMatcher.IsSameEntryGeneralSale.
            ''' </summary>
            Public Function MatchesGeneralSaleEntry(r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(Row("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function
        End Class

        Friend Class TransferMatcher
            Public Row As DataRow

            ''' <summary>
            ''' The "Inventory Transfer" form of the general-sale matchers; TransferItemMatcher
            ''' repeats the same test.
            ''' </summary>
            Public Function IsSameEntryTransfer(r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(Row("Entry No")) And NullOK(r1("Type")) = "Inventory Transfer"
            End Function
        End Class

        Friend Class TransferItemMatcher
            Public Row As DataRow

            Public Function IsSameEntryTransferItem(r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(Row("Entry No")) And NullOK(r1("Type")) = "Inventory Transfer"
            End Function
        End Class

        Friend Class RowImporter
            Public TargetRow As DataRow
            Public Job As EntryImporter

            ''' <summary>
            ''' Unlike UpdateProgressLabel this has no bound check and touches controls directly, so
            ''' it must run on the UI thread, and Value += 1 past Maximum throws
            ''' ArgumentOutOfRangeException.
            ''' </summary>
            Public Sub ReportProgress()
                Job.Owner.lblLoading.Text = "Now importing " & Job.Owner.ProgressValue & " " & (Job.ProcessedCount2 - 1) & " of " & Job.ProcessedCount & " records"
                Job.Owner.PercentLabel.Text = ((Job.ProcessedCount2 - 1) * 100 / Job.ProcessedCount).ToString("0.##") & " %"
                Job.Owner.ProgressIndicator.Value += 1
            End Sub

            ''' <summary>
            ''' Rows.Remove drops the row from HeaderTable outright rather than marking it Deleted,
            ''' so no adapter update sees it.
            ''' </summary>
            Public Sub RemoveRow(r1 As DataRow)
                Job.HeaderTable.Rows.Remove(r1)
            End Sub

            Public Function MatchesVariableId(r1 As DataRow) As Boolean
                ' ToLower on both sides makes the match case-insensitive, so "ab1" matches "AB1".
                Return NullOK(r1("var_id")).ToLower() = NullOK(TargetRow("var_id")).ToLower()
            End Function
        End Class

    End Class

    Partial Friend Class EntryFilters '交易匯入
        Public ItemTable, OutputTable, SourceTable, LookupTable As DataTable '資料表名
        Public TargetSet As DataSet '資料表
        Public BatchNumber As String
        Public QuantityPrecision As Integer
        ''' <summary>
        ''' Set by ImportTransfer when SysNegativeMsg returns True; from then on every
        ''' ImportTransfer call does nothing.
        ''' </summary>
        Public SaveAborted As Boolean '選擇退出

        Public ExcludedTypes() As String '設定檔型態
        Public ProgressMaximum As Integer '資料列數
        Public CompletedCount As Integer '目前資料列
        Public ImportForm As SYS_IE

        ''' <summary>
        ''' For one header row, gathers its SourceTable lines and may run the SysNegative branch
        ''' first. It then copies the lines and appends the header to OutputTable with status
        ''' "Open".
        ''' </summary>
        Public Sub ImportTransfer(r As DataRow)
            Dim holder As New EntryHolder()
            holder.Row = r
            Dim copier As New EntryHolder.EntryCopier()
            copier.Owner = Me
            copier.Holder = holder
            If Not SaveAborted Then
                Dim rows As List(Of DataRow) = SourceTable.Rows.Cast(Of DataRow)().Where(AddressOf copier.MatchesEntryNo).ToList()
                If SysNegative() Then
                    Dim itemCopier As New EntryHolder.EntryCopier.ItemRowCopier()
                    itemCopier.Owner = Me
                    ' Clear removes earlier rows rather than marking them Deleted, so the Update
                    ' below sends no deletes for them.
                    ImportForm._dataSet.Tables(2).Rows.Clear()
                    itemCopier.ItemLineNumber = 1
                    rows.ForEach(AddressOf itemCopier.CopyItemRow)
                    ' The command builder gives the adapter insert, update and delete commands
                    ' derived from its select command, which Update needs to write changed rows.
                    Dim builder As New MySqlCommandBuilder(ImportForm._dataAdapters(2))
                    ImportForm._dataAdapters(2).Update(ImportForm._dataSet.Tables(2))
                    ' A True result skips this entry before its lines or header reach OutputTable;
                    ' SaveAborted then stops every later entry too.
                    If SysNegativeMsg("IC-TF", NullOK(holder.Row("Entry No")), "SAVE") Then
                        SaveAborted = True
                        Return
                    End If
                End If
                copier.LineNumber = 1
                rows.ForEach(AddressOf copier.CopyRow)
                ' The header is added after its lines. CDate parses the date with the current
                ' culture and throws InvalidCastException on unreadable text, leaving the copied
                ' lines in place.
                OutputTable.Rows.Add(holder.Row("Entry No"), holder.Row("Type"), holder.Row("Class ID"), holder.Row("Reference"), holder.Row("Remark"), UID, UID, Now, Now, CDate(holder.Row("Date (dd-MMM-YYYY)")), BatchNumber, "Open")
            End If
        End Sub

        Public Function IsNotOpenEntry(r As DataRow) As Boolean
            Dim matcher As New OpenEntryMatcher()
            matcher.Row = r
            ' Tables(0) is keyed on Entry No plus a status value. True when some row passes
            ' OpenEntryMatcher.MatchesVarId but none has this Entry No with status "Open".
            Return Not IsNothing(TargetSet.Tables(0).Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesVarId).FirstOrDefault()) And IsNothing(TargetSet.Tables(0).Rows.Find(New Object() {matcher.Row("Entry No"), "Open"}))
        End Function

        Public Function IsAllowedTransferType(r As DataRow) As Boolean
            Return Not ExcludedTypes.Contains(NullOK(r("Type")))
        End Function

        ''' <summary>
        ''' Looks up Class ID by the primary key of TargetSet.Tables(1); IsClassNotFound repeats
        ''' this test.
        ''' </summary>
        Public Function IsClassUnknown(r As DataRow) As Boolean
            Return IsNothing(TargetSet.Tables(1).Rows.Find(r("Class ID")))
        End Function

        Public Function IsMissingFromLocation(r As DataRow) As Boolean
            Dim matcher As New FromLocationMatcher()
            matcher.Row = r
            ' True when LookupTable has a row accepted by
            ' FromLocationMatcher.MatchesGeneralItemSale and From Location ID is absent from
            ' TargetSet.Tables(2); both operands of And run.
            Return Not IsNothing(LookupTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesGeneralItemSale).FirstOrDefault()) And IsNothing(TargetSet.Tables(2).Rows.Find(matcher.Row("From Location ID")))
        End Function

        Public Function IsMissingToLocation(r As DataRow) As Boolean
            Dim matcher As New GeneralItemSaleRowFilter()
            matcher.Row = r
            Return Not IsNothing(LookupTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesGeneralItemSale).FirstOrDefault()) And IsNothing(TargetSet.Tables(2).Rows.Find(matcher.Row("To Location ID")))
        End Function

        Public Function IsClassNotFound(r As DataRow) As Boolean
            Return IsNothing(TargetSet.Tables(1).Rows.Find(r("Class ID")))
        End Function

        Public Function IsMissingItemRecord(r As DataRow) As Boolean
            Dim matcher As New InventoryTransferFilter()
            matcher.Row = r
            ' Item ID is checked against TargetSet.Tables(3) only in the sense that And also
            ' requires an InventoryTransferFilter match in LookupTable.
            Return Not IsNothing(LookupTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesInventoryTransfer).FirstOrDefault()) And IsNothing(TargetSet.Tables(3).Rows.Find(matcher.Row("Item ID")))
        End Function

        Public Function IsMissingItemUom(r As DataRow) As Boolean
            Dim matcher As New InventoryTransferRowFilter()
            matcher.Row = r
            ' Key values go in key order, item then uom, for TargetSet.Tables(4).
            Return Not IsNothing(LookupTable.Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesInventoryTransfer).FirstOrDefault()) And IsNothing(TargetSet.Tables(4).Rows.Find(New Object() {matcher.Row("Item ID"), matcher.Row("Uom ID")}))
        End Function

        Public Sub ResetTransferProgress()
            ImportForm.ProgressIndicator.Value = 0
            ImportForm.ProgressIndicator.Maximum = ProgressMaximum
        End Sub

        Public Sub InitializeTransferProgress()
            ImportForm.ProgressIndicator.Value = 0
            ImportForm.ProgressIndicator.Maximum = ProgressMaximum
        End Sub

        Public Sub AdvanceProgressRow(r As DataRow)
            ' Same asynchronous pattern as AdvanceRow: UpdateProgressText may run after
            ' CompletedCount has grown.
            ImportForm.BeginInvoke(New UiCallback(AddressOf UpdateProgressText))
            CompletedCount += 1
            r.SetAdded()
            Threading.Thread.Sleep(1)
        End Sub

        Public Sub UpdateProgressText()
            ' Stops one short of ProgressMaximum so Value stays within Maximum. Example:
            ' ProgressMaximum 4 and CompletedCount 3 show "2 of 4" and "50 %".
            If ImportForm.ProgressIndicator.Value < ProgressMaximum - 1 Then
                ImportForm.lblLoading.Text = "Now importing " & ImportForm.ProgressValue & " " & (CompletedCount - 1) & " of " & ProgressMaximum & " records"
                ImportForm.PercentLabel.Text = ((CompletedCount - 1) * 100 / ProgressMaximum).ToString("0.##") & " %"
                ImportForm.ProgressIndicator.Value += 1
            End If
        End Sub

        Public Sub CompleteProgressText()
            ImportForm.lblLoading.Text = "Now importing " & ImportForm.ProgressValue & " " & (CompletedCount - 1) & " of " & ProgressMaximum & " records"
            ImportForm.PercentLabel.Text = ((CompletedCount - 1) * 100 / ProgressMaximum).ToString("0.##") & " %"
            ' Forces the bar full for the final step that UpdateProgressText leaves out.
            ImportForm.ProgressIndicator.Value = ImportForm.ProgressIndicator.Maximum
        End Sub
    End Class

End Class
