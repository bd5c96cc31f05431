' Supports a purchase invoice import with nested helper classes. Small predicate classes compare a
' row with the current entry or variant, and FocValidator checks received FOC against what remains
' on the source PO line. EntryAggregator sums each entry's lines and appends each line to
' FundingRows, spreading VAT and WHT across lines so the last line takes the remainder. Caller-set
' fields (Lines, LastLine, rates, remaining bases, ExchangeRate) and the parent context's
' precisions, dataset and form are shared through public fields, so they must be filled before the
' methods run. DebitNoteImportContext only holds tables, precisions and counters for a debit note
' import.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports CustomClass

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Partial Friend Class PurchaseInvoiceImportContext
        Partial Friend Class FocValidationScope
            Partial Friend Class FocValidator
                Public Validator As FocValidationScope

                ''' <summary>
                ''' Finds the source line by a five-value key (PO number, PO line, item, location,
                ''' UOM), so SourceTable's primary key must be those columns in that order. Equal
                ''' amounts pass: with dou_foc 5, entering 5 returns False and entering 6 returns
                ''' True and fills ValidationMessage.
                ''' </summary>
                Public Function ExceedsAvailableFoc(ByVal r1 As DataRow) As Boolean
                    Dim dtRow As DataRow = Validator.Importer.SourceTable.Rows.Find(New Object() {r1("PO Number"), r1("PO Line No"), r1("Item ID"), r1("Location ID"),
                                                                               r1("Uom ID")})
                    If ToDouble(dtRow("dou_foc"), Validator.Importer.ErrorCount) < ToDouble(r1("FOC"), Validator.Importer.ErrorCount) Then
                        Validator.ValidationMessage = "The foc receive cannot bigger than foc ordered." & vbCrLf _
                                  & "- Available foc for receiving : " & ToDouble(dtRow("dou_foc"), Validator.Importer.ErrorCount) & " " & r1("Uom ID") & vbCrLf _
                                  & "- Actually foc you were input : " & ToDouble(r1("FOC"), Validator.Importer.ErrorCount) & " " & r1("Uom ID") & vbCrLf _
                                  & "Operation not allowed!"
                        Return True
                    End If
                    Return False
                End Function
            End Class
        End Class

        Friend Class EntryContext
            Public CurrentEntry As DataRow

            Friend Class EntryAggregator
                Public TotalCost As Double
                Public TotalCostAfterDiscount As Double
                Public TotalVatWhtDiscount As Double
                ''' <summary>
                ''' Lines holds the current entry's rows in order; AppendImportRow compares
                ''' positions in this list to decide whether a row is LastLine.
                ''' </summary>
                Public Lines As List(Of DataRow)
                Public RowSequence As Integer
                Public ExchangeRate As Double
                Public LastLine As DataRow
                Public TotalDiscount As Double
                Public VatDiscount As Double
                Public WhtDiscount As Double
                Public SubTotalSum As Double
                Public VatSubTotal As Double
                Public WhtSubTotal As Double
                ''' <summary>
                ''' Starting VAT and WHT amounts for the entry, set by the caller; AppendImportRow
                ''' subtracts from them line by line, so they must be reset before each new entry.
                ''' </summary>
                Public RemainingVatBase As Double
                Public VatRate As Double
                Public RemainingWhtBase As Double
                Public WhtRate As Double
                Public Entry As EntryContext
                Public Context As PurchaseInvoiceImportContext

                ''' <summary>
                ''' Compares Entry No as strings via NullOK, so a null value matches another null
                ''' the same way NullOK maps both.
                ''' </summary>
                Public Function IsSameEntry(ByVal r1 As DataRow) As Boolean
                    Return NullOK(r1("Entry No")) = NullOK(Entry.CurrentEntry("Entry No"))
                End Function

                Public Sub AccumulateTotals(ByVal r1 As DataRow)
                    SubTotalSum = ToDouble(SubTotalSum + ToDouble(r1("Sub Total"), Context.AmountPrecision), Context.AmountPrecision)
                    TotalDiscount = ToDouble(TotalDiscount + ToDouble(r1("Discount $"), Context.AmountPrecision), Context.AmountPrecision)

                    If ToBoolean(r1("VAT (0 OR 1)")) Then
                        VatSubTotal = ToDouble(VatSubTotal + ToDouble(r1("Sub Total"), Context.AmountPrecision), Context.AmountPrecision)
                        VatDiscount = ToDouble(VatDiscount + ToDouble(r1("Discount $"), Context.AmountPrecision), Context.AmountPrecision)
                    End If

                    If ToBoolean(r1("WHT (0 OR 1)")) Then
                        WhtSubTotal = ToDouble(WhtSubTotal + ToDouble(r1("Sub Total"), Context.AmountPrecision), Context.AmountPrecision)
                        WhtDiscount = ToDouble(WhtDiscount + ToDouble(r1("Discount $"), Context.AmountPrecision), Context.AmountPrecision)
                    End If
                End Sub

                Public Sub AppendImportRow(ByVal r1 As DataRow)
                    Dim grandtotal As Double = ToDouble(r1("Grand Total"), Context.AmountPrecision)
                    Dim cost As Double
                    Dim subtotal2 As Double
                    Dim discount As Double
                    Dim discount2 As Double
                    Dim TempVat As Double
                    Dim TempVATp As Double
                    Dim TempWht As Double
                    Dim TempWHTp As Double
                    Dim costlocal As Double
                    Dim subtotal2local As Double
                    Dim discount2local As Double
                    Dim TempVatlocal As Double
                    Dim TempWhtlocal As Double


                    ' A zero grand total sends zeros for every amount and leaves the running
                    ' totals unchanged, but the row is still appended and RowSequence still
                    ' advances.
                    If grandtotal = 0 Then
                        cost = 0
                        subtotal2 = 0
                        discount = 0
                        discount2 = 0
                        TempVat = 0
                        TempVATp = 0
                        TempWht = 0
                        TempWHTp = 0
                    Else
                        cost = ToDouble(r1("Cost"), Context.AmountPrecision)
                        subtotal2 = ToDouble(r1("Sub Total"), Context.AmountPrecision)
                        discount = ToDouble(r1("Discount %"), P_DEC_PER_SYS)
                        discount2 = ToDouble(r1("Discount $"), Context.AmountPrecision)
                        ' Rows other than LastLine get VatRate percent of their grand total, which
                        ' is taken off RemainingVatBase; LastLine takes whatever is left and its
                        ' percentage is worked back from it. Example: remaining 21, rate 7, lines
                        ' of 100 then 200 gives 7 (remaining 14), then 14 at 14*100/200 = 7
                        ' percent, so the line amounts always add up to the starting base. Without
                        ' LastLine or the flag, VAT is zero.
                        If Not IsNothing(LastLine) And ToBoolean(r1("VAT (0 OR 1)")) Then
                            Dim c As Boolean = Lines.IndexOf(r1) = Lines.IndexOf(LastLine)
                            If c = True Then
                                TempVATp = ToDouble(RemainingVatBase * 100 / grandtotal, P_DEC_PER_SYS)
                                TempVat = RemainingVatBase
                            Else
                                TempVATp = VatRate
                                TempVat = ToDouble(TempVATp / 100 * grandtotal, Context.AmountPrecision)
                                RemainingVatBase = ToDouble(RemainingVatBase - TempVat, Context.AmountPrecision)
                            End If

                        Else

                            TempVATp = 0
                            TempVat = 0

                        End If
                        ' The same remainder split as VAT, using the WHT flag, WhtRate and
                        ' RemainingWhtBase.
                        If Not IsNothing(LastLine) And ToBoolean(r1("WHT (0 OR 1)")) Then
                            Dim c As Boolean = Lines.IndexOf(r1) = Lines.IndexOf(LastLine)
                            If c = True Then
                                TempWHTp = ToDouble(RemainingWhtBase * 100 / grandtotal, P_DEC_PER_SYS)
                                TempWht = RemainingWhtBase
                            Else
                                TempWHTp = WhtRate
                                TempWht = ToDouble(TempWHTp / 100 * grandtotal, Context.AmountPrecision)
                                RemainingWhtBase = ToDouble(RemainingWhtBase - TempWht, Context.AmountPrecision)
                            End If

                        Else

                            TempWHTp = 0
                            TempWht = 0

                        End If
                        ' Local amounts are the line amounts times ExchangeRate at FundPrecision;
                        ' for example cost 10 at rate 4.1 gives 41.
                        costlocal = ToDouble(cost * ExchangeRate, Context.FundPrecision)
                        subtotal2local = ToDouble(subtotal2 * ExchangeRate, Context.FundPrecision)
                        discount2local = ToDouble(discount2 * ExchangeRate, Context.FundPrecision)
                        TempVatlocal = ToDouble(TempVat * ExchangeRate, Context.FundPrecision)
                        TempWhtlocal = ToDouble(TempWht * ExchangeRate, Context.FundPrecision)
                        ' These totals are reduced, not increased: by the local discount, the
                        ' local VAT and the local WHT respectively, so their starting values come
                        ' from the caller.
                        TotalCost = ToDouble(TotalCost - discount2local, Context.FundPrecision)
                        TotalCostAfterDiscount = ToDouble(TotalCostAfterDiscount - TempVatlocal, Context.FundPrecision)
                        TotalVatWhtDiscount = ToDouble(TotalVatWhtDiscount - TempWhtlocal, Context.FundPrecision)
                    End If

                    ' A blank lot number leaves ixLot at 0. A known lot reuses the id in column 0
                    ' of table 10. A new lot gets the highest id plus one (max 7 gives 8) and is
                    ' added both to VariantTable and to table 10, so later lines with the same lot
                    ' find it. Table 10's primary key must be the lot number for Find to work.
                    Dim ixLot As Integer = 0
                    If NullOK(r1("Lot Number")) <> "" Then
                        Dim lotr As DataRow = Context.ImportDataSet.Tables(10).Rows.Find(NullOK(r1("Lot Number")))
                        If IsNothing(lotr) = False Then
                            ixLot = ToDouble(lotr(0), 0)
                        Else
                            ixLot = ToDouble(Context.ImportDataSet.Tables(10).Rows.Cast(Of DataRow).Max(Function(x) x(0)), 0) + 1
                            Context.VariantTable.Rows.Add(ixLot, r1("Lot Number"))
                            Context.ImportDataSet.Tables(10).Rows.Add(ixLot, r1("Lot Number"))
                        End If
                    End If

                    ' Values are positional and must match FundingRows' column order. Type comes
                    ' from the current entry, not the line, and the last value is local subtotal
                    ' minus local discount.
                    Context.FundingRows.Rows.Add(r1("Entry No"), Entry.CurrentEntry("Type"), RowSequence, r1("Account ID"), r1("Item ID"),
                                     r1("Description"), r1("Location ID"), r1("Class ID"),
                                     r1("Uom ID"), ToDouble(r1("Quantity"), Context.ErrorCount), cost, subtotal2,
                                     discount, discount2, TempVATp, TempVat, TempWHTp, TempWht, grandtotal,
                                     ToDouble(r1("FOC"), Context.ErrorCount), ToBoolean(r1("VAT (0 OR 1)")),
                                     ToBoolean(r1("WHT (0 OR 1)")), NullOK(r1("PO Number")), ToDouble(r1("PO Line No"), 0),
                                     costlocal, subtotal2local, discount2local, TempVatlocal, TempWhtlocal,
                                     ToDouble(subtotal2local - discount2local, Context.FundPrecision), ixLot)

                    ' RowSequence numbers the appended rows in call order and is never reset here.
                    RowSequence = RowSequence + 1
                End Sub
            End Class
        End Class

        Friend Class OpenEntryContext
            Public CurrentEntry As DataRow

            Public Function IsSameVariant(ByVal r1 As DataRow) As Boolean
                ' Matches a row's var_id against the current entry's Entry No, not against another
                ' var_id.
                Return NullOK(r1("var_id")) = NullOK(CurrentEntry("Entry No"))
            End Function
        End Class

        Friend Class ItemLocationContext
            Public CurrentEntry As DataRow
            Public Function IsSamePurchaseEntry(ByVal r1 As DataRow) As Boolean
                ' Both Entry No and the exact text "Purchase Inventory" in Type must match; And
                ' evaluates both sides even when the first is false.
                Return NullOK(r1("Entry No")) = NullOK(CurrentEntry("Entry No")) And NullOK(r1("Type")) = "Purchase Inventory"
            End Function
        End Class

        Friend Class AccountContext
            Public CurrentEntry As DataRow
            Public Function IsSameGlEntry(ByVal r1 As DataRow) As Boolean
                ' Same entry match as the other contexts, but only for rows whose Type is exactly
                ' "Apply to GL Account".
                Return NullOK(r1("Entry No")) = NullOK(CurrentEntry("Entry No")) And NullOK(r1("Type")) = "Apply to GL Account"
            End Function
        End Class

        Friend Class ItemContext
            Public CurrentEntry As DataRow

            Public Function IsSamePurchaseInventory(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(CurrentEntry("Entry No")) And NullOK(r1("Type")) = "Purchase Inventory"

            End Function
        End Class

        Friend Class ItemUomContext
            Public CurrentEntry As DataRow

            Public Function IsSamePurchaseInventoryEntry(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(CurrentEntry("Entry No")) And NullOK(r1("Type")) = "Purchase Inventory"
            End Function

        End Class

        Friend Class ProgressReporter

            Public CurrentVariant As DataRow
            Public Context As PurchaseInvoiceImportContext

            Public Sub UpdateProgress()
                ' Reports CurrentIndex - 1 as the number done, so CurrentIndex is one ahead of the
                ' finished records.
                Context.Form.lblLoading.Text = "Now importing " & Context.Form.ProgressValue & " " & Context.CurrentIndex - 1 & " of " & Context.ImportedCount & " records"
                ' Percentage of finished records shown to at most two decimals; CurrentIndex 51
                ' with ImportedCount 200 shows "25 %".
                Context.Form.PercentLabel.Text = (((Context.CurrentIndex - 1) * 100) / Context.ImportedCount).ToString("0.##") & " %"
                ' Steps the bar by one per call; a WinForms ProgressBar throws if Value goes above
                ' Maximum, so calls must not outnumber the bar's range.
                Context.Form.ProgressIndicator.Value += 1
            End Sub

            Public Sub RemoveRow(ByVal r1 As DataRow)
                Context.FundingRows.Rows.Remove(r1)
            End Sub

            Public Function IsSameVariantId(ByVal r1 As DataRow) As Boolean
                ' Unlike the other matchers, var_id is compared case-insensitively through
                ' ToLower.
                Return NullOK(r1("var_id")).ToLower = NullOK(CurrentVariant("var_id")).ToLower
            End Function
        End Class

        Friend Class PaymentContext
            Public CurrentVariant As DataRow

            Public Function IsSamePoVariant(ByVal r1 As DataRow) As Boolean
                ' A row matches only if it has a non-blank var_poid and exactly the same var_id as
                ' CurrentVariant; this comparison is case-sensitive.
                Return NullOK(r1("var_poid")) <> "" And NullOK(r1("var_id")) = NullOK(CurrentVariant("var_id"))

            End Function
        End Class
    End Class

    Partial Friend Class DebitNoteImportContext
        ''' <summary>
        ''' Fields filled by the caller for a debit note import: source, entry, receipt and
        ''' existing-record tables plus the shared dataset, with no logic of their own.
        ''' </summary>
        Public DetailTable As DataTable
        Public EntryTable As DataTable
        Public ReceiptTable As DataTable
        Public ExistingTable As DataTable
        Public ImportDataSet As DataSet
        ''' <summary>
        ''' Amount precisions are held as Double while cost, quantity and rate precisions are
        ''' Integer.
        ''' </summary>
        Public AmountDecimals As Double
        Public BaseAmountDecimals As Double
        Public CostDecimals As Integer
        Public QuantityDecimals As Integer
        Public RateDecimals As Integer
        Public ColumnNames() As String
        Public CurrencyRow As DataRow
        ''' <summary>
        ''' RecordCount and CurrentRecord hold the debit note import's progress counters.
        ''' </summary>
        Public RecordCount As Integer
        Public CurrentRecord As Integer
        Public VendorRow As DataRow
        Public Form As SYS_IE
    End Class
End Class
