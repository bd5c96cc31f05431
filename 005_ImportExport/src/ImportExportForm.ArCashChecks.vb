' Supports a credit-note import. Reference checks report when an entry's lines need a location,
' account, item or unit that the lookup tables lack. Each entry's rows are turned into FundTable
' lines, with SCT and VAT discount amounts spread across flagged lines and all amounts converted
' to base currency. Progress counters update the owner form's labels and bar, from a worker thread
' through BeginInvoke. EntryImporter saves one entry at a time: a pre-save pass gated by
' SysNegative can set IsAborted, which stops that entry and every later one.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class CreditNoteImportContext

        ''' <summary>
        ''' True when the auxiliary table has a "General Item Sale" row for this entry and the row's
        ''' Location ID is not a key of Database.Tables(4). With `And`, both sides are always
        ''' evaluated, so the Find runs even for entries with no matching sale row.
        ''' </summary>
        Public Function IsLocationMissing(ByVal r As DataRow) As Boolean
            Return Not IsNothing(AuxiliaryTable.Rows.Cast(Of DataRow)().Where(Function(r1) NullOK(r1("Entry No")) = NullOK(r("Entry No")) And NullOK(r1("Type")) = "General Item Sale").FirstOrDefault()) And IsNothing(Database.Tables(4).Rows.Find(r("Location ID")))
        End Function

        ''' <summary>
        ''' Same pattern, but keyed on "Apply to GL Account" rows, checked against
        ''' Database.Tables(3) by Account ID.
        ''' </summary>
        Public Function IsAccountMissing(ByVal r As DataRow) As Boolean
            Return Not IsNothing(AuxiliaryTable.Rows.Cast(Of DataRow)().Where(Function(r1) NullOK(r1("Entry No")) = NullOK(r("Entry No")) And NullOK(r1("Type")) = "Apply to GL Account").FirstOrDefault()) And IsNothing(Database.Tables(3).Rows.Find(r("Account ID")))
        End Function

        ''' <summary>
        ''' Checks Item ID against Database.Tables(5), and only matters for entries that have a
        ''' "General Item Sale" row.
        ''' </summary>
        Public Function IsItemMissing(ByVal r As DataRow) As Boolean
            Return Not IsNothing(AuxiliaryTable.Rows.Cast(Of DataRow)().Where(Function(r1) NullOK(r1("Entry No")) = NullOK(r("Entry No")) And NullOK(r1("Type")) = "General Item Sale").FirstOrDefault()) And IsNothing(Database.Tables(5).Rows.Find(r("Item ID")))
        End Function

        ''' <summary>
        ''' Database.Tables(6) needs a two-column primary key in Item ID, Uom ID order, or Find with
        ''' this array fails.
        ''' </summary>
        Public Function IsItemUomMissing(ByVal r As DataRow) As Boolean
            Return Not IsNothing(AuxiliaryTable.Rows.Cast(Of DataRow)().Where(Function(r1) NullOK(r1("Entry No")) = NullOK(r("Entry No")) And NullOK(r1("Type")) = "General Item Sale").FirstOrDefault()) And IsNothing(Database.Tables(6).Rows.Find(New Object() {r("Item ID"), r("Uom ID")}))
        End Function

        ''' <summary>
        ''' Rescales the bar to RecordCount; ResetProgressBar below does exactly the same.
        ''' </summary>
        Public Sub ResetProgress()
            With Owner
                .ProgressIndicator.Value = 0
                .ProgressIndicator.Maximum = RecordCount
            End With

        End Sub

        Public Sub ResetProgressBar()
            With Owner
                .ProgressIndicator.Value = 0
                .ProgressIndicator.Maximum = RecordCount
            End With

        End Sub

        ''' <summary>
        ''' Called per imported row, probably from a worker thread. BeginInvoke queues
        ''' UpdateProgress on the form's thread and returns at once, so ImportedCount is usually
        ''' already incremented by the time the queued update reads it.
        ''' </summary>
        Public Sub AddImportedRow(ByVal r As DataRow)
            Owner.BeginInvoke(New UiCallback(AddressOf UpdateProgress))
            ImportedCount += 1
            ' SetAdded only works on an Unchanged row, and marks it for INSERT on the next adapter
            ' update.
            r.SetAdded()
            ' The 1 ms pause yields the worker thread between rows.
            Threading.Thread.Sleep(1)
        End Sub

        Public Sub UpdateProgress()
            ' Stops one step short of RecordCount, so the bar never reaches Maximum here;
            ' ShowFinalProgress fills it.
            If Owner.ProgressIndicator.Value < RecordCount - 1 Then
                Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & ImportedCount - 1 & " of " & RecordCount & " records"
                ' Floating-point division: ImportedCount 2 with RecordCount 3 gives 1*100/3 =
                ' 33.33 %.
                Owner.PercentLabel.Text = ((ImportedCount - 1) * 100 / RecordCount).ToString("0.##") & " %"
                Owner.ProgressIndicator.Value += 1
            End If
        End Sub

        Public Sub ShowFinalProgress()

            With Owner
                .lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & ImportedCount - 1 & " of " & RecordCount & " records"
                .PercentLabel.Text = ((ImportedCount - 1) * 100 / RecordCount).ToString("0.##") & " %"
                ' Forces the bar to Maximum whatever count the queued updates reached.
                .ProgressIndicator.Value = .ProgressIndicator.Maximum
            End With

        End Sub

        ''' <summary>
        ''' Holds the header row of one entry, which its EntryTotals compares against.
        ''' </summary>
        Friend Class EntryGroup
            Public Entry As DataRow

            ''' <summary>
            ''' Running state for building one entry's lines; GroupRows, FirstRow, ExchangeRate and
            ''' the remaining amounts are set by the caller before BuildLine runs.
            ''' </summary>
            Friend Class EntryTotals
                Public NetSubTotal As Double
                Public NetVatBase As Double
                Public NetSctBase As Double
                Public GroupRows As List(Of DataRow)
                Public LineNumber As Integer
                Public ExchangeRate As Double
                Public FirstRow As DataRow
                Public DiscountTotal As Double
                Public VatDiscountTotal As Double
                Public SctDiscountTotal As Double
                Public SubTotal As Double
                Public VatSubTotal As Double
                Public SctSubTotal As Double
                ''' <summary>
                ''' The Remaining fields shrink as each non-first flagged line takes its share; the
                ''' Percent fields are the per-line rates applied to those lines.
                ''' </summary>
                Public VatDiscountRemaining As Double
                Public VatDiscountPercent As Double
                Public DiscountRemaining As Double
                Public DiscountPercent As Double
                Public Group As EntryGroup
                Public Importer As CreditNoteImportContext

                ''' <summary>
                ''' Matches rows whose Entry No equals the group's header row.
                ''' </summary>
                Public Function IsSameEntry(ByVal r1 As DataRow) As Boolean
                    Return NullOK(r1("Entry No")) = NullOK(Group.Entry("Entry No"))
                End Function

                ''' <summary>
                ''' Every line adds to SubTotal and DiscountTotal, and a line flagged for both VAT
                ''' and SCT also adds to both the VAT and the SCT totals.
                ''' </summary>
                Public Sub AccumulateTotals(ByVal r1 As DataRow)
                    SubTotal = ToDouble(SubTotal + ToDouble(r1("Sub Total"), CInt(Importer.LocalAmountDecimals)), CInt(Importer.LocalAmountDecimals))
                    DiscountTotal = ToDouble(DiscountTotal + ToDouble(r1("Discount $"), CInt(Importer.LocalAmountDecimals)), CInt(Importer.LocalAmountDecimals))
                    If ToBoolean(r1("VAT (0 OR 1)")) Then
                        VatSubTotal = ToDouble(VatSubTotal + ToDouble(r1("Sub Total"), CInt(Importer.LocalAmountDecimals)), CInt(Importer.LocalAmountDecimals))
                        VatDiscountTotal = ToDouble(VatDiscountTotal + ToDouble(r1("Discount $"), CInt(Importer.LocalAmountDecimals)), CInt(Importer.LocalAmountDecimals))
                    End If
                    If ToBoolean(r1("SCT (0 OR 1)")) Then
                        SctSubTotal = ToDouble(SctSubTotal + ToDouble(r1("Sub Total"), CInt(Importer.LocalAmountDecimals)), CInt(Importer.LocalAmountDecimals))
                        SctDiscountTotal = ToDouble(SctDiscountTotal + ToDouble(r1("Discount $"), CInt(Importer.LocalAmountDecimals)), CInt(Importer.LocalAmountDecimals))
                    End If
                End Sub

                Public Sub BuildLine(ByVal r1 As DataRow)
                    Dim baseDiscount, basePrice, baseSubTotal, baseVat, baseSct As Double
                    Dim grandTotal As Double = ToDouble(r1("Grand Total"), CInt(Importer.LocalAmountDecimals))
                    Dim price, lineSubTotal, lineDiscountPercent, lineDiscount As Double
                    Dim vatPercent, vatAmount, sctPercent, sctAmount As Double
                    ' A zero grand total still produces a FundTable line, with all amounts and
                    ' base values zero and the net figures left unchanged.
                    If grandTotal = 0 Then
                        price = 0
                        lineSubTotal = 0
                        lineDiscountPercent = 0
                        lineDiscount = 0
                        vatPercent = 0
                        vatAmount = 0
                        sctPercent = 0
                        sctAmount = 0
                    Else
                        price = ToDouble(r1("Price"), CInt(Importer.LocalAmountDecimals))
                        lineSubTotal = ToDouble(r1("Sub Total"), CInt(Importer.LocalAmountDecimals))
                        lineDiscountPercent = ToDouble(r1("Discount %"), P_DEC_PER_SYS)
                        lineDiscount = ToDouble(r1("Discount $"), CInt(Importer.LocalAmountDecimals))
                        If Not IsNothing(FirstRow) And ToBoolean(r1("SCT (0 OR 1)")) Then
                            ' Compares list positions: the FirstRow line takes whatever
                            ' DiscountRemaining still holds, and every other line takes
                            ' DiscountPercent of its grand total. If neither row is in GroupRows,
                            ' both indexes are -1 and the line is treated as the first.
                            If GroupRows.IndexOf(r1) = GroupRows.IndexOf(FirstRow) Then
                                ' Example: other lines already took 5 of 10, so 5 remains; a first
                                ' row with grand total 40 gets sctAmount 5 and sctPercent 12.5.
                                sctPercent = ToDouble(DiscountRemaining * 100 / grandTotal, P_DEC_PER_SYS)
                                sctAmount = DiscountRemaining
                            Else
                                sctPercent = DiscountPercent
                                sctAmount = ToDouble(sctPercent / 100 * grandTotal, CInt(Importer.LocalAmountDecimals))
                                DiscountRemaining = ToDouble(DiscountRemaining - sctAmount, CInt(Importer.LocalAmountDecimals))
                            End If
                        Else
                            sctPercent = 0
                            sctAmount = 0
                        End If
                        ' SCT is computed first because the VAT base includes this line's SCT
                        ' amount.
                        If Not IsNothing(FirstRow) And ToBoolean(r1("VAT (0 OR 1)")) Then
                            If GroupRows.IndexOf(r1) = GroupRows.IndexOf(FirstRow) Then
                                vatPercent = ToDouble(VatDiscountRemaining * 100 / (grandTotal + sctAmount), P_DEC_PER_SYS)
                                vatAmount = VatDiscountRemaining
                            Else
                                vatPercent = VatDiscountPercent
                                ' Example: grand total 100, sctAmount 5, VatDiscountPercent 10
                                ' gives vatAmount 10.5, which is then deducted from
                                ' VatDiscountRemaining.
                                vatAmount = ToDouble(vatPercent / 100 * (grandTotal + sctAmount), CInt(Importer.LocalAmountDecimals))
                                VatDiscountRemaining = ToDouble(VatDiscountRemaining - vatAmount, CInt(Importer.LocalAmountDecimals))
                            End If
                        Else
                            vatPercent = 0
                            vatAmount = 0
                        End If
                        ' Base values are the local amounts times ExchangeRate, at the base-amount
                        ' precision.
                        basePrice = ToDouble(price * ExchangeRate, CInt(Importer.BaseAmountDecimals))
                        baseSubTotal = ToDouble(lineSubTotal * ExchangeRate, CInt(Importer.BaseAmountDecimals))
                        baseDiscount = ToDouble(lineDiscount * ExchangeRate, CInt(Importer.BaseAmountDecimals))
                        baseVat = ToDouble(vatAmount * ExchangeRate, CInt(Importer.BaseAmountDecimals))
                        baseSct = ToDouble(sctAmount * ExchangeRate, CInt(Importer.BaseAmountDecimals))
                        ' The net figures carry across lines of the group, so each line lowers
                        ' them by its base discount, VAT and SCT.
                        NetSubTotal = ToDouble(NetSubTotal - baseDiscount, CInt(Importer.BaseAmountDecimals))
                        NetVatBase = ToDouble(NetVatBase - baseVat, CInt(Importer.BaseAmountDecimals))
                        NetSctBase = ToDouble(NetSctBase - baseSct, CInt(Importer.BaseAmountDecimals))
                    End If
                    ' Positional insert: the array must follow FundTable's column order exactly.
                    ' LineNumber fills two columns, and the last value is the net base amount
                    ' (baseSubTotal minus baseDiscount).
                    Importer.FundTable.Rows.Add(New Object() {r1("Entry No"), LineNumber, r1("Account ID"), r1("Item ID"), r1("Description"), r1("Location ID"), r1("Class ID"), r1("Uom ID"), ToDouble(r1("Quantity"), Importer.QuantityDecimals), price, ToDouble(r1("Comparative Price"), Importer.PriceDecimals), lineSubTotal, lineDiscountPercent, lineDiscount, vatPercent, vatAmount, sctPercent, sctAmount, grandTotal, ToDouble(r1("FOC"), Importer.QuantityDecimals), ToBoolean(r1("VAT (0 OR 1)")), ToBoolean(r1("SCT (0 OR 1)")), LineNumber, basePrice, baseSubTotal, baseDiscount, baseVat, baseSct, ToDouble(baseSubTotal - baseDiscount, CInt(Importer.BaseAmountDecimals))})
                    ' Incremented for zero-total lines too, so line numbers have no gaps.
                    LineNumber += 1
                End Sub
            End Class
        End Class

        Friend Class VariableFilter
            Public Variable As DataRow

            Public Function IsSameVariable(ByVal r1 As DataRow) As Boolean
                ' Case-sensitive comparison of a row's var_id against this variable row's Entry
                ' No.
                Return NullOK(r1("var_id")) = NullOK(Variable("Entry No"))
            End Function
        End Class

        Friend Class ImportRow
            Public VariableRow As DataRow
            Public Importer As CreditNoteImportContext

            ''' <summary>
            ''' Writes to form controls directly, so it must run on the form's thread. It has no
            ''' bound check, and a ProgressBar throws ArgumentOutOfRangeException if Value passes
            ''' Maximum.
            ''' </summary>
            Public Sub AdvanceProgress()
                Importer.Owner.lblLoading.Text = "Now importing " & Importer.Owner.ProgressValue & " " & Importer.ImportedCount - 1 & " of " & Importer.RecordCount & " records"
                Importer.Owner.PercentLabel.Text = ((Importer.ImportedCount - 1) * 100 / Importer.RecordCount).ToString("0.##") & " %"
                Importer.Owner.ProgressIndicator.Value += 1
            End Sub

            ''' <summary>
            ''' Rows.Remove detaches the row, not just marking it Deleted, so an adapter update
            ''' issues no DELETE for it.
            ''' </summary>
            Public Sub RemoveRow(ByVal r1 As DataRow)
                Importer.FundTable.Rows.Remove(r1)
            End Sub

            ''' <summary>
            ''' Case-insensitive var_id match, unlike IsSameVariable.
            ''' </summary>
            Public Function IsSameVariableId(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("var_id")).ToLower() = NullOK(VariableRow("var_id")).ToLower()
            End Function
        End Class
    End Class

    Partial Friend Class EntryImporter
        Public HeaderTable As DataTable
        Public OutputTable As DataTable
        Public SourceTable As DataTable
        Public DetailTable As DataTable
        Public ImportData As DataSet
        Public BatchReference As String
        Public BatchNumber As Integer
        ''' <summary>
        ''' Once set, every later SaveEntry call does nothing, so an abort stops the rest of the
        ''' batch.
        ''' </summary>
        Public IsAborted As Boolean
        Public ColumnNames As String()
        Public ProcessedCount As Integer
        Public ProcessedCount2 As Integer
        Public Owner As SYS_IE

        ''' <summary>
        ''' Saves one entry: gathers its source lines, may run the pre-save pass, writes the lines
        ''' through the context, then adds the header row to OutputTable.
        ''' </summary>
        Public Sub SaveEntry(ByVal r As DataRow)
            Dim holder As New EntryHolder
            holder.Row = r
            Dim context As New EntryHolder.EntryContext
            context.Job = Me
            context.Entry = holder
            Dim lines As List(Of DataRow)
            Dim writer As EntryHolder.EntryContext.EntryWriter
            If Not IsAborted Then
                ' Materialised to a list because the same lines are walked twice, by the writer
                ' and then by the context.
                lines = SourceTable.Rows.Cast(Of DataRow)().Where(AddressOf context.MatchesEntry).ToList()
                If SysNegative() Then
                    writer = New EntryHolder.EntryContext.EntryWriter
                    writer.Job = Me
                    ' Rows.Clear drops rows without marking them deleted, so the update below only
                    ' inserts this entry's lines, numbered from ItemSeq 1.
                    Owner._dataSet.Tables(2).Rows.Clear()
                    writer.ItemSeq = 1
                    lines.ForEach(AddressOf writer.AddLocationLine)
                    ' Constructing the builder attaches it to the adapter, which lets Update
                    ' generate the commands for the rows just added.
                    Dim builder As New MySqlCommandBuilder(Owner._dataAdapters(2))
                    Owner._dataAdapters(2).Update(Owner._dataSet.Tables(2))
                    ' When SysNegativeMsg returns True for this entry, neither its lines nor its
                    ' header are added, and IsAborted blocks later entries.
                    If SysNegativeMsg("IC-TF", NullOK(holder.Row("Entry No")), "SAVE") Then
                        IsAborted = True
                        Return
                    End If
                End If
                context.LineNumber = 1
                lines.ForEach(AddressOf context.AddLine)
                ' Header columns are positional: the user id and the current time each fill two
                ' slots. The status starts as "Open", and CDate parses the date text by the
                ' current culture, throwing InvalidCastException on text it cannot read.
                OutputTable.Rows.Add(New Object() {holder.Row("Entry No"), holder.Row("Type"), holder.Row("Class ID"), holder.Row("Reference"), holder.Row("Remark"), UID, UID, Now, Now, CDate(holder.Row("Date (dd-MMM-YYYY)")), BatchReference, "Open"})
            End If
        End Sub

        Public Function IsEntryOpen(ByVal r As DataRow) As Boolean
            Dim check As New OpenEntryCheck
            check.Row = r
            ' True when some row matches the entry through MatchesVariableEntry but no row has the
            ' composite key (Entry No, "Open"). Tables(0) needs a matching two-column primary key.
            Return Not IsNothing(ImportData.Tables(0).Rows.Cast(Of DataRow)().Where(AddressOf check.MatchesVariableEntry).FirstOrDefault()) And IsNothing(ImportData.Tables(0).Rows.Find(New Object() {check.Row("Entry No"), "Open"}))
        End Function
    End Class

End Class
