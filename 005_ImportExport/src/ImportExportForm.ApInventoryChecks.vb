' Supports importing vendor invoice entries from a sheet, with lookup checks, per-entry totals,
' progress reporting and purchase-order quantity checks. Each Is... predicate returns True when a
' lookup in ImportDataSet fails; the table index picks the master list (1 vendors, 2 classes, 3
' accounts, 4 locations, 5 items, 6 item/unit pairs, 9 terms). ImportEntry loads the vendor's
' currency precisions into shared fields, prices and sums the entry's lines in LocationTable,
' converts the totals at the exchange rate, adds the converted amounts to the last "FUN" row of
' FundingRows and appends one ImportedRecords row. ResetProgress sets the bar's range,
' ReportRowProgress queues UpdateProgressLabel once per row, and ShowFinalProgress fills the bar.
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Partial Friend Class PurchaseInvoiceImportContext

        ''' <summary>
        ''' Builds one ImportedRecords row from a header row r and the LocationTable lines sharing
        ''' its Entry No; line amounts and FundingRows totals are updated in place as a side effect.
        ''' </summary>
        Public Sub ImportEntry(r As DataRow)
            Dim c_cur As String = Nothing
            LastRow = ImportDataSet.Tables(1).Rows.Find(r("Vendor ID"))
            ' If the vendor or its currency is not found, c_cur stays Nothing and the three
            ' precision fields keep whatever values an earlier entry left in them.
            If Not IsNothing(LastRow) Then
                c_cur = LastRow("var_cur")
                CurrencyRateRow = ImportDataSet.Tables(7).Rows.Find(c_cur)
                If Not IsNothing(CurrencyRateRow) Then
                    CostPrecision = CurrencyRateRow("int_cost")
                    AmountPrecision = CurrencyRateRow("int_amt")
                    RatePrecision = CurrencyRateRow("int_rate")
                End If
            End If

            Dim TotalDiscount, VatDiscount, WhtDiscount, SubTotalSum, VatSubTotal, WhtSubTotal As Double
            Dim Lines = LocationTable.Rows.Cast(Of DataRow).Where(Function(r1) r1("Entry No") = r("Entry No")).ToList
            Dim c_fie = Lines.LastOrDefault(Function(r1) r1("class_id") = "ite002")
            Dim c_tie = Lines.LastOrDefault(Function(r1) r1("class_id") = "ite003")
            ' ExchangeRate converts entry-currency totals into the fund amounts c_pbia through
            ' c_pbit below.
            Dim ExchangeRate = ToDouble(r("Exchange Rate"), RatePrecision)

            'gán vào amount và discount giá gốc cũng đã tính discount
            Lines.ForEach(Sub(d)
                              d!amount = ToDouble(d!org_amount * (1 - d!dis / 100), CostPrecision)  'cập  nhật amount bằng org_amount  * (1-  %discount)
                          End Sub)
            ' The entry's subtotal, discount and tax bases are the sums of its lines.
            Dim Sums As New EntryContext.EntryAggregator With {.Context = Me}
            Lines.ForEach(AddressOf Sums.AccumulateTotals)
            SubTotalSum = Sums.SubTotalSum : TotalDiscount = Sums.TotalDiscount : VatSubTotal = Sums.VatSubTotal : VatDiscount = Sums.VatDiscount : WhtSubTotal = Sums.WhtSubTotal : WhtDiscount = Sums.WhtDiscount
            Dim VatRate As Double = ToDouble(r("VAT %"), P_DEC_PER_SYS)
            Dim WhtRate As Double = ToDouble(r("WHT %"), P_DEC_PER_SYS)
            ' The VAT amount is (VAT base − VAT discount) × rate / 100; for a base of 1000, a
            ' discount of 100 and a rate of 10, this gives 900 × 10 / 100 = 90.
            Dim RemainingVatBase As Double = ToDouble(ToDouble(VatSubTotal - VatDiscount, AmountPrecision) * VatRate / 100, AmountPrecision)
            Dim RemainingWhtBase As Double = ToDouble(ToDouble(WhtSubTotal - WhtDiscount, AmountPrecision) * WhtRate / 100, AmountPrecision)
            ' Payable amount is the subtotal minus the discount, plus VAT, minus WHT; for a
            ' subtotal of 1000, a discount of 100, VAT of 90 and WHT of 18 (900 at 2 %), this
            ' gives 972.
            Dim c_fAmount As Double = ToDouble(SubTotalSum - TotalDiscount + RemainingVatBase - RemainingWhtBase, AmountPrecision)
            Dim c_pbia As Double = ToDouble(SubTotalSum * ExchangeRate, FundPrecision)
            Dim c_piea As Double = ToDouble(TotalDiscount * ExchangeRate, FundPrecision)
            Dim c_pphk As Double = ToDouble(RemainingVatBase * ExchangeRate, FundPrecision)
            Dim c_pphv As Double = ToDouble(RemainingWhtBase * ExchangeRate, FundPrecision)
            Dim c_pbit As Double = ToDouble(c_fAmount * ExchangeRate, FundPrecision)

            ' The three totals added to FundingRows below are the fund-currency discount, VAT and
            ' WHT, not costs.
            Dim TotalCost As Double = c_piea 'lưu biến cách tính riêng
            Dim TotalCostAfterDiscount As Double = c_pphk
            Dim TotalVatWhtDiscount As Double = c_pphv
            ' From here VatSubTotal and WhtSubTotal hold the tax amounts, and those are the values
            ' stored in ImportedRecords.
            VatSubTotal = RemainingVatBase
            WhtSubTotal = RemainingWhtBase
            Dim RowSequence As Integer = 1
            Lines.ForEach(Sub(d)
                              d!t = ExchangeRate * ToDouble(d!amount, CostPrecision)
                          End Sub)

            ' Each of the three blocks adds its amount to the last FundingRows row whose var_type
            ' is "FUN"; with no such row, the amount is not recorded anywhere.
            If TotalCost <> 0 Then
                Dim c_text_r As DataRow = FundingRows.Rows.Cast(Of DataRow).LastOrDefault(Function(r1)
                                                                                               Return r1!var_type = "FUN"
                                                                                           End Function)
                If Not IsNothing(c_text_r) Then
                    c_text_r!dou_fundisdol = ToDouble(c_text_r!dou_fundisdol + TotalCost, FundPrecision)
                    ' The net is re-derived from dou_funsub after the discount grows; the tax
                    ' columns updated below do not change dou_funnet.
                    c_text_r!dou_funnet = ToDouble(c_text_r!dou_funsub - c_text_r!dou_fundisdol, FundPrecision)
                End If
            End If
            If TotalCostAfterDiscount <> 0 Then
                Dim c_text_r As DataRow = FundingRows.Rows.Cast(Of DataRow).LastOrDefault(Function(r1)
                                                                                               Return r1!var_type = "FUN"
                                                                                           End Function)
                If Not IsNothing(c_text_r) Then
                    c_text_r!dou_funtaxdol = ToDouble(c_text_r!dou_funtaxdol + TotalCostAfterDiscount, FundPrecision)
                End If
            End If
            If TotalVatWhtDiscount <> 0 Then
                Dim c_text_r1 As DataRow = FundingRows.Rows.Cast(Of DataRow).LastOrDefault(Function(r1)
                                                                                                Return r1!var_type = "FUN"
                                                                                            End Function)
                If Not IsNothing(c_text_r1) Then
                    c_text_r1!dou_funtaxdol1 = ToDouble(c_text_r1!dou_funtaxdol1 + TotalVatWhtDiscount, FundPrecision)
                End If
            End If

            ' Values are positional, so their order must match the column order of
            ' ImportedRecords; UID and Now fill the creator/updater and created/updated pairs.
            ' CDate throws on a date text it cannot parse.
            ImportedRecords.Rows.Add(r("Entry No"), r("Type"), r("Vendor ID"), NullOK(r("Class ID")), NullOK(r("Term")), NullOK(r("Reference")), NullOK(r("Remark")), NullOK(r("PO Number")), UID, UID, Now, Now, CDate(r("Date (dd-MMM-YYYY)")), CDate(r("Due Date (dd-MMM-YYYY)")), SubTotalSum, ToDouble(r("Discount %"), P_DEC_PER_SYS), TotalDiscount, VatRate,
                        VatSubTotal, WhtRate, WhtSubTotal, c_fAmount, c_cur, ExchangeRate, c_pbia, c_piea, c_pphk, c_pphv, c_pbit)
        End Sub
        ''' <summary>
        ''' Returns True only when Tables(0) has a row whose var_id equals the Entry No and no row
        ''' with the key {Entry No, "Open"}.
        ''' </summary>
        Public Function IsNewEntry(r As DataRow) As Boolean
            Return Not IsNothing(ImportDataSet.Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(r1)
                                                                                                  Return r1!var_id = r("Entry No")
                                                                                              End Function)) And IsNothing(ImportDataSet.Tables(0).Rows.Find({r("Entry No"), "Open"}))
        End Function
        ''' <summary>
        ''' Returns True when the row's Type is not in AllowedTypes.
        ''' </summary>
        Public Function IsTypeAllowed(r As DataRow) As Boolean
            Return Not AllowedTypes.Contains(NullOK(r("Type")))
        End Function
        Public Function IsUnknownVendor(r As DataRow) As Boolean
            Return IsNothing(ImportDataSet.Tables(1).Rows.Find(r("Vendor ID")))
        End Function
        ''' <summary>
        ''' A blank Term is never reported; a non-blank one must exist in Tables(9).
        ''' </summary>
        Public Function IsUnknownTerm(r As DataRow) As Boolean
            Return NullOK(r("Term")) <> "" And IsNothing(ImportDataSet.Tables(9).Rows.Find(r("Term")))
        End Function
        Public Function IsUnknownClass(r As DataRow) As Boolean
            ' IsClassMissing performs the same lookup.
            Return IsNothing(ImportDataSet.Tables(2).Rows.Find(r("Class ID")))
        End Function
        Public Function IsUnknownLocation(r As DataRow) As Boolean
            ' c_r exists only when ReceiptRows holds a row with the same Entry No, with both sides
            ' compared through NullOK; otherwise the location is not checked.
            Dim c_r As DataRow = ReceiptRows.Rows.Cast(Of DataRow).FirstOrDefault(Function(r1)
                                                                                      Return NullOK(r1("Entry No")) = NullOK(r("Entry No"))
                                                                                  End Function)
            ' The location is checked on every line of an entry of the sheet.
            Return Not IsNothing(c_r) And IsNothing(ImportDataSet.Tables(4).Rows.Find(r("Location ID")))
        End Function
        Public Function IsClassMissing(r As DataRow) As Boolean
            Return IsNothing(ImportDataSet.Tables(2).Rows.Find(r("Class ID")))
        End Function
        Public Function IsUnknownAccount(r As DataRow) As Boolean
            ' The predicate ignores r1, so c_r is the first ReceiptRows row whenever the line's
            ' Account ID is not blank; an empty ReceiptRows makes the result False.
            Dim c_r As DataRow = ReceiptRows.Rows.Cast(Of DataRow).FirstOrDefault(Function(r1)
                                                                                      Return NullOK(r("Account ID")) <> ""
                                                                                  End Function)
            ' The account is checked only when the line names one.
            Return Not IsNothing(c_r) And IsNothing(ImportDataSet.Tables(3).Rows.Find(r("Account ID")))
        End Function
        Public Function IsUnknownItem(r As DataRow) As Boolean
            ' Same pattern as IsUnknownAccount: a blank Item ID, or an empty ReceiptRows, returns
            ' False.
            Dim c_r As DataRow = ReceiptRows.Rows.Cast(Of DataRow).FirstOrDefault(Function(r1)
                                                                                      Return NullOK(r("Item ID")) <> ""
                                                                                  End Function)
            Return Not IsNothing(c_r) And IsNothing(ImportDataSet.Tables(5).Rows.Find(r("Item ID")))
        End Function
        Public Function IsNewItemUom(r As DataRow) As Boolean
            Dim c_r As DataRow = ReceiptRows.Rows.Cast(Of DataRow).FirstOrDefault(Function(r1)
                                                                                      Return NullOK(r("Item ID")) <> ""
                                                                                  End Function)
            ' Tables(6) has a two-part key, so the item and its unit must exist together as a
            ' pair.
            Return Not IsNothing(c_r) And IsNothing(ImportDataSet.Tables(6).Rows.Find({r("Item ID"), r("Uom ID")}))
        End Function

        Public Sub ResetProgress()
            ' Assigning Nothing to the integer Value sets it to 0; Maximum becomes the number of
            ' records to import.
            Form.ProgressIndicator.Value = Nothing
            Form.ProgressIndicator.Maximum = ImportedCount
        End Sub

        Public Sub ResetProgressBar()
            Form.ProgressIndicator.Value = Nothing
            Form.ProgressIndicator.Maximum = ImportedCount
        End Sub

        Public Sub ReportRowProgress(r As DataRow)
            ' BeginInvoke queues the label update on the UI thread without waiting, so it reads
            ' CurrentIndex whenever it runs, usually after the increment below.
            Form.BeginInvoke(New UiCallback(AddressOf UpdateProgressLabel))
            CurrentIndex += 1
            ' SetAdded only works on an Unchanged row and throws otherwise; it marks the row for
            ' insertion when its table is saved.
            r.SetAdded()
            ' Pauses the worker about a millisecond per row between queued UI updates.
            Threading.Thread.Sleep(1)
        End Sub

        Public Sub UpdateProgressLabel()
            ' The bar stops one step short of ImportedCount here; ShowFinalProgress sets it to
            ' Maximum at the end.
            If Form.ProgressIndicator.Value < ImportedCount - 1 Then
                Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CurrentIndex - 1 & " of " & ImportedCount & " records"
                ' Example: CurrentIndex 51 of ImportedCount 200 shows 50 × 100 / 200 = "25 %".
                Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / ImportedCount).ToString("0.##") & " %"
                Form.ProgressIndicator.Value += 1
            End If
        End Sub

        Public Sub UpdatePaymentStatus(r As DataRow)
            Dim c_r As DataRow = FundingRows.Rows.Cast(Of DataRow).FirstOrDefault(Function(r1)
                                                                                      Return r1!var_id = r("var_id")
                                                                                  End Function)
            ' The payment status procedure runs only for entries that have a matching var_id in
            ' FundingRows, passing the "AP-IN" code, the entry ID and its currency.
            If Not IsNothing(c_r) Then
                ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-IN",
                                "P2", r("var_id"),
                                "P3", r("var_cur"))
            End If
        End Sub

        Public Sub ShowFinalProgress()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CurrentIndex - 1 & " of " & ImportedCount & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / ImportedCount).ToString("0.##") & " %"
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
        End Sub

        Partial Friend Class FocValidationScope
            ''' <summary>
            ''' Once set to a non-empty message, later ValidateReceipt calls do nothing.
            ''' </summary>
            Public ValidationMessage As String
            Public Importer As PurchaseInvoiceImportContext

            Public Sub ValidateReceipt(r As DataRow)
                If ValidationMessage = "" Then
                    ' Collects this entry's lines that cite a PO Number; entries with none are not
                    ' checked.
                    Dim c_exit = Importer.LocationTable.Rows.Cast(Of DataRow).Where(Function(r1)
                                                                                        Return NullOK(r1("PO Number")) <> "" And NullOK(r1("Entry No")) = NullOK(r("Entry No"))
                                                                                    End Function).ToList
                    If c_exit.Count > 0 Then
                        Dim c_cur = vbNullString
                        Importer.LastRow = Importer.ImportDataSet.Tables(1).Rows.Find(r("Vendor ID"))
                        If Not IsNothing(Importer.LastRow) Then
                            c_cur = Importer.LastRow("var_cur")
                        End If
                        ' PO numbers are de-duplicated, backslashes are doubled and single quotes
                        ' are doubled, then each is wrapped in quotes and joined, so PO1, PO1 and
                        ' A'B become 'PO1','A''B'. Table 1 of the result replaces the shared
                        ' SourceTable.
                        Importer.SourceTable = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AP-PO", "P2", "'" & String.Join("','", c_exit.Select(Function(r1) CStr(r1("PO Number")).Replace("\", "\\").Replace("'", "''")).Distinct.ToList) & "'", "P3", r("Entry No"), "P4", c_cur).Tables(1)
                        ' The five-part key lets each sheet line be matched to its order line by
                        ' PO, line number, item, location and unit.
                        Importer.SourceTable.PrimaryKey = {Importer.SourceTable.Columns("var_id"), Importer.SourceTable.Columns("int_poline"), Importer.SourceTable.Columns("var_itemid"), Importer.SourceTable.Columns("var_locid"), Importer.SourceTable.Columns("var_uomid")}
                        ' Lines with no matching order line are dropped here and skip both
                        ' quantity checks.
                        Dim c_raql = c_exit.Where(Function(r1)
                                                      Return Not IsNothing(Importer.SourceTable.Rows.Find({r1("PO Number"), r1("PO Line No"), r1("Item ID"), r1("Location ID"), r1("Uom ID")}))
                                                  End Function).ToList
                        ' The predicate sets ValidationMessage as a side effect, so FirstOrDefault
                        ' stops at the first line whose Quantity exceeds the order's dou_qty,
                        ' leaving that line's message.
                        Dim c_row = c_raql.Where(Function(r1)
                                                     Dim c_r = Importer.SourceTable.Rows.Find({r1("PO Number"), r1("PO Line No"), r1("Item ID"), r1("Location ID"), r1("Uom ID")})
                                                     If ToDouble(c_r("dou_qty"), Importer.ErrorCount) < ToDouble(r1("Quantity"), Importer.ErrorCount) Then
                                                         ValidationMessage = "The quantity receive cannot bigger than quantity ordered." & vbCrLf & "- Available quantity for receiving : " & ToDouble(c_r("dou_qty"), Importer.ErrorCount) & " " & r1("Uom ID") & vbCrLf & "- Actually quantity you were input : " & ToDouble(r1("Quantity"), Importer.ErrorCount) & " " & r1("Uom ID") & vbCrLf & "Operation not allowed!"
                                                         Return True
                                                     Else
                                                         Return False
                                                     End If
                                                 End Function).Select(Function(r1)
                                                                          Return r1
                                                                      End Function).FirstOrDefault
                        If Not IsNothing(c_row) Then
                            ' IndexOf is 0-based and the sheet has a header row, so index 0 is
                            ' reported as record 2.
                            MsgBox(ValidationMessage & vbCrLf & "Record Number: " & Importer.LocationTable.Rows.IndexOf(c_row) + 2, vbExclamation, AppMsg)
                            Importer.Form.EndProcess()
                            Exit Sub
                        End If
                        ' Second check: Received may not exceed the quantity already received
                        ' (dou_rec) plus dou_qty; example: 3 received plus 5 open allows up to 8.
                        c_row = c_raql.Where(Function(r1)
                                                 Dim c_r = Importer.SourceTable.Rows.Find({r1("PO Number"), r1("PO Line No"), r1("Item ID"), r1("Location ID"), r1("Uom ID")})
                                                 If ToDouble(c_r("dou_rec") + c_r("dou_qty"), Importer.ErrorCount) < ToDouble(r1("Received"), Importer.ErrorCount) Then
                                                     ValidationMessage = "The quantity received cannot bigger than quantity ordered plus quantity already received." & vbCrLf & "- Available quantity : " & ToDouble(c_r("dou_rec") + c_r("dou_qty"), Importer.ErrorCount) & " " & r1("Uom ID") & vbCrLf & "- Actually quantity you were input : " & ToDouble(r1("Received"), Importer.ErrorCount) & " " & r1("Uom ID") & vbCrLf & "Operation not allowed!"
                                                     Return True
                                                 End If
                                                 Return False
                                             End Function).Select(Function(r1)
                                                                      Return r1
                                                                  End Function).FirstOrDefault
                        ' Unlike the first check this one does not exit early, but it is the last
                        ' step, so the method still ends after EndProcess.
                        If Not IsNothing(c_row) Then
                            MsgBox(ValidationMessage & vbCrLf & "Record Number: " & Importer.LocationTable.Rows.IndexOf(c_row) + 2, vbExclamation, AppMsg)
                            Importer.Form.EndProcess()
                        End If
                    End If
                End If
            End Sub

        End Class
    End Class
End Class
