' Turns imported header and line rows into entry and detail rows, checks rows against lookup
' tables, and drives the import progress display. AddImportRow takes one header row, gathers its
' line rows from ReceiptTable by Entry No, and works out subtotal, discount, VAT, WHT and net in
' the document currency and, through the exchange rate, in the base currency. It spreads the taxes
' over the lines and appends one DetailTable row per line and one EntryTable row for the header.
' The Boolean functions look keys up in ImportDataSet tables chosen by position. The progress
' methods share CurrentRecord and RecordCount with the form's progress bar and labels.
Imports CustomClass.CustomModule
Imports CustomClass
Imports System.Threading

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class DebitNoteImportContext

        Sub AddImportRow(ByVal r As DataRow)
            ' The fields set here persist between calls. If the vendor is not found, var_cur
            ' stays Nothing and CostDecimals, AmountDecimals and RateDecimals keep the values
            ' from the previous entry.
            VendorRow = ImportDataSet.Tables(1).Rows.Find(r("Vendor ID"))
            Dim var_cur As String = Nothing
            If Not IsNothing(VendorRow) Then
                var_cur = VendorRow("var_cur")
                CurrencyRow = ImportDataSet.Tables(7).Rows.Find(var_cur)
                If Not IsNothing(CurrencyRow) Then
                    CostDecimals = CurrencyRow("int_cost")
                    AmountDecimals = CurrencyRow("int_amt")
                    RateDecimals = CurrencyRow("int_rate")
                End If
            End If
            ' The list keeps ReceiptTable's row order, and that order decides the line numbers and
            ' the order in which the tax split below handles the lines.
            Dim lst As List(Of DataRow) = (From r1 As DataRow In ReceiptTable.Rows Where NullOK(r1("Entry No")) = NullOK(r("Entry No"))).ToList
            ' vatRestLine picks the line that absorbs the VAT remainder and whtRestLine the WHT
            ' remainder. When one is Nothing, every line gets zero of that tax, even though the
            ' header totals are still computed.
            Dim vatRestLine As DataRow = lst.Where(AddressOf IsPrimaryLine).LastOrDefault
            Dim whtRestLine As DataRow = lst.Where(AddressOf IsWhtTaxedLine).LastOrDefault
            ' The exchange rate is not rounded, so each base-currency figure is rounded only once,
            ' after it is multiplied.
            Dim exc_rat As Double = ToDoubleNoRound(r("Exchange Rate"))

            Dim netprice As Double
            Dim dou_funsub, dou_fundisdol, dou_funtaxdol, dou_funtaxdol1, dou_funnet As Double
            Dim disc_rest, tax_rest, tax1_rest As Double
            Dim line_no As Integer

            'Vat
            Dim vat_rat, wht_rat, vat_tot, wht_tot As Double
            ' Every running sum is rounded to AmountDecimals after each addition. Sums 1 cover all
            ' lines, sums 2 only the VAT-flagged lines and sums 3 only the WHT-flagged lines, so a
            ' line flagged for both counts in both.
            Dim subtotal_sum1, subtotal_sum2, subtotal_sum3, discount_sum1, discount_sum2, discount_sum3 As Double
            lst.ForEach(Sub(r1 As DataRow)
                            subtotal_sum1 = ToDouble(subtotal_sum1 + ToDouble(r1("Sub Total"), AmountDecimals), AmountDecimals)
                            discount_sum1 = ToDouble(discount_sum1 + ToDouble(r1("Discount $"), AmountDecimals), AmountDecimals)
                            If ToBoolean(r1("VAT (0 OR 1)")) Then
                                subtotal_sum2 = ToDouble(subtotal_sum2 + ToDouble(r1("Sub Total"), AmountDecimals), AmountDecimals)
                                discount_sum2 = ToDouble(discount_sum2 + ToDouble(r1("Discount $"), AmountDecimals), AmountDecimals)
                            End If
                            If ToBoolean(r1("WHT (0 OR 1)")) Then
                                subtotal_sum3 = ToDouble(subtotal_sum3 + ToDouble(r1("Sub Total"), AmountDecimals), AmountDecimals)
                                discount_sum3 = ToDouble(discount_sum3 + ToDouble(r1("Discount $"), AmountDecimals), AmountDecimals)
                            End If
                        End Sub)
            vat_rat = ToDouble(r("VAT %"), P_DEC_PER_SYS)
            wht_rat = ToDouble(r("WHT %"), P_DEC_PER_SYS)
            ' The tax base is subtotal minus discount of the flagged lines. Example: VAT lines
            ' with subtotal 300, discount 0 and a rate of 7 give 21.
            vat_tot = ToDouble(ToDouble(subtotal_sum2 - discount_sum2, AmountDecimals) * vat_rat / 100, AmountDecimals)
            wht_tot = ToDouble(ToDouble(subtotal_sum3 - discount_sum3, AmountDecimals) * wht_rat / 100, AmountDecimals)

            ' Example: subtotal 300, discount 0, VAT 21 and WHT 9 (3% of 300) give a net of 312.
            netprice = ToDouble(subtotal_sum1 - discount_sum1 + vat_tot - wht_tot, AmountDecimals)
            ' Each header base figure is converted from its own rounded document amount, so it can
            ' differ from the sum of the converted line amounts. The *_rest variables track that
            ' gap.
            dou_funsub = ToDouble(subtotal_sum1 * exc_rat, BaseAmountDecimals)
            dou_fundisdol = ToDouble(discount_sum1 * exc_rat, BaseAmountDecimals)
            dou_funtaxdol = ToDouble(vat_tot * exc_rat, BaseAmountDecimals)
            dou_funtaxdol1 = ToDouble(wht_tot * exc_rat, BaseAmountDecimals)
            dou_funnet = ToDouble(netprice * exc_rat, BaseAmountDecimals)

            disc_rest = dou_fundisdol
            tax_rest = dou_funtaxdol
            tax1_rest = dou_funtaxdol1
            ' vat_tot and wht_tot are counted down inside the line loop. These copies keep the
            ' header tax totals for the EntryTable row, where they sit beside vat_rat and wht_rat.
            subtotal_sum2 = vat_tot
            subtotal_sum3 = wht_tot
            ' line_no is captured by the lambda, so it keeps rising across lines. Lines with a
            ' zero grand total also use up a number.
            line_no = 1

            'total amt

            lst.ForEach(Sub(r1 As DataRow)
                            ' These lambda locals start at zero on each call and are set only in
                            ' the Else branch, so a zero-total line gets zero base amounts.
                            Dim fun_cost, fun_sub, fun_disc, fun_vat, fun_wht As Double
                            Dim grand_total As Double = ToDouble(r1("Grand Total"), AmountDecimals)
                            Dim cost, subtotal, disc_per, discount, vat_r, vat, wht_r, wht As Double

                            ' A line whose grand total is zero is still added, with its quantity,
                            ' FOC and flags. None of its amounts reduce the tax or discount
                            ' remainders.
                            If grand_total = 0 Then
                                cost = 0
                                subtotal = 0
                                disc_per = 0
                                discount = 0
                                vat_r = 0
                                vat = 0
                                wht_r = 0
                                wht = 0
                            Else
                                cost = ToDouble(r1("Cost"), AmountDecimals)
                                subtotal = ToDouble(r1("Sub Total"), AmountDecimals)
                                disc_per = ToDouble(r1("Discount %"), P_DEC_PER_SYS)
                                discount = ToDouble(r1("Discount $"), AmountDecimals)

                                If Not IsNothing(vatRestLine) And ToBoolean(r1("VAT (0 OR 1)")) Then
                                    ' Lines other than vatRestLine take rate × grand_total and
                                    ' reduce vat_tot. The vatRestLine line takes whatever is left,
                                    ' and its rate is worked back from that. Example: vat_tot 21 and
                                    ' a first line of 100 at 7% gives 7, leaving 14 for the
                                    ' vatRestLine line.
                                    If lst.IndexOf(r1) = lst.IndexOf(vatRestLine) Then
                                        ' The rate is worked back from the remainder. Example: 14
                                        ' left on a grand total of 200 gives 7.
                                        vat_r = ToDouble(vat_tot * 100 / grand_total, P_DEC_PER_SYS)
                                        vat = vat_tot
                                    Else
                                        vat_r = vat_rat
                                        ' For lines other than vatRestLine, the tax is taken from
                                        ' the line's Grand Total, while the header total was taken
                                        ' from Sub Total minus Discount $.
                                        vat = ToDouble(vat_r / 100 * grand_total, AmountDecimals)
                                        vat_tot = ToDouble(vat_tot - vat, AmountDecimals)
                                    End If
                                Else
                                    vat_r = 0
                                    vat = 0
                                End If

                                ' WHT is split the same way, using whtRestLine and wht_tot.
                                ' Example: wht_tot 9 at 3% with a first line of 100 gives 3,
                                ' leaving 6 for whtRestLine.
                                If Not IsNothing(whtRestLine) And ToBoolean(r1("WHT (0 OR 1)")) Then
                                    If lst.IndexOf(r1) = lst.IndexOf(whtRestLine) Then
                                        wht_r = ToDouble(wht_tot * 100 / grand_total, P_DEC_PER_SYS)
                                        wht = wht_tot
                                    Else
                                        wht_r = wht_rat
                                        wht = ToDouble(wht_r / 100 * grand_total, AmountDecimals)
                                        wht_tot = ToDouble(wht_tot - wht, AmountDecimals)
                                    End If
                                Else
                                    wht_r = 0
                                    wht = 0
                                End If
                                ' Each line amount is converted on its own and rounded to
                                ' BaseAmountDecimals.
                                fun_cost = ToDouble(cost * exc_rat, BaseAmountDecimals)
                                fun_sub = ToDouble(subtotal * exc_rat, BaseAmountDecimals)
                                fun_disc = ToDouble(discount * exc_rat, BaseAmountDecimals)
                                fun_vat = ToDouble(vat * exc_rat, BaseAmountDecimals)
                                fun_wht = ToDouble(wht * exc_rat, BaseAmountDecimals)

                                ' Each line's base amounts are subtracted from the header figures,
                                ' so whatever is left after the loop is the rounding gap between
                                ' the header and the lines.
                                disc_rest = ToDouble(disc_rest - fun_disc, BaseAmountDecimals)
                                tax_rest = ToDouble(tax_rest - fun_vat, BaseAmountDecimals)
                                tax1_rest = ToDouble(tax1_rest - fun_wht, BaseAmountDecimals)
                            End If

                            ' Values are positional and must follow DetailTable's column order.
                            ' The last value, the base net, is base subtotal minus base discount
                            ' and leaves both taxes out.
                            DetailTable.Rows.Add(r1("Entry No"),
                                         r("Type"),
                                         line_no,
                                         "",
                                         r1("Item ID"),
                                         r1("Description"),
                                         r1("Location ID"),
                                         r1("Class ID"),
                                         r1("Uom ID"),
                                         ToDouble(r1("Quantity"), QuantityDecimals),
                                         cost,
                                         subtotal,
                                         disc_per,
                                         discount,
                                         vat_r,
                                         vat,
                                         wht_r,
                                         wht,
                                         grand_total,
                                         ToDouble(r1("FOC"), QuantityDecimals),
                                         ToBoolean(r1("VAT (0 OR 1)")),
                                         ToBoolean(r1("WHT (0 OR 1)")),
                                         line_no,
                                         fun_cost,
                                         fun_sub,
                                         fun_disc,
                                         fun_vat,
                                         fun_wht,
                                         ToDouble(fun_sub - fun_disc, BaseAmountDecimals)
                                     )
                            line_no += 1
                        End Sub)
            ' Adds the leftover home-currency discount to the last row selected by
            ' IsDiscountAccountRow. Net is then recomputed from the adjusted discount.
            If disc_rest = 0 Then
            Else
                ' Example: a header base discount of 30.00 with lines converted to 14.99 and 15.00
                ' leaves 0.01, which is added here. If no DetailTable row matches
                ' IsDiscountAccountRow, the gap is dropped.
                Dim r1 As DataRow = DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf IsDiscountAccountRow).LastOrDefault
                If Not IsNothing(r1) Then
                    r1("dou_fundisdol") = ToDouble(r1("dou_fundisdol") + disc_rest, BaseAmountDecimals)
                    r1("dou_funnet") = ToDouble(r1("dou_funsub") - r1("dou_fundisdol"), BaseAmountDecimals)
                End If
            End If
            If tax_rest = 0 Then
            Else
                ' The VAT gap goes into dou_funtaxdol. Net is not recomputed here because the net
                ' column holds only subtotal minus discount.
                Dim r1 As DataRow = DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf IsVatAccountRow).LastOrDefault
                If Not IsNothing(r1) Then
                    r1("dou_funtaxdol") = ToDouble(r1("dou_funtaxdol") + tax_rest, BaseAmountDecimals)
                End If
            End If
            If tax1_rest = 0 Then
            Else
                ' The WHT gap goes into dou_funtaxdol1, on the last row that IsSctAccountRow
                ' accepts.
                Dim r1 As DataRow = DetailTable.Rows.Cast(Of DataRow)().Where(AddressOf IsSctAccountRow).LastOrDefault
                If Not IsNothing(r1) Then
                    r1("dou_funtaxdol1") = ToDouble(r1("dou_funtaxdol1") + tax1_rest, BaseAmountDecimals)
                End If
            End If

            ' Values are positional. UID and Now each fill two columns. CDate parses both date
            ' texts with the current culture and throws InvalidCastException on text it cannot
            ' read.
            EntryTable.Rows.Add(r("Entry No"),
                                 r("Type"),
                                 r("Vendor ID"),
                                 r("Class ID"),
                                 r("Term"),
                                 r("Reference"),
                                 r("Remark"),
                                 r("PO Number"),
                                 UID,
                                 UID,
                                 Now,
                                 Now,
                                 CDate(r("Date (dd-MMM-YYYY)")),
                                 CDate(r("Due Date (dd-MMM-YYYY)")),
                                 subtotal_sum1,
                                 ToDouble(r("Discount %"), P_DEC_PER_SYS),
                                 discount_sum1,
                                 vat_rat,
                                 subtotal_sum2,
                                 wht_rat,
                                 subtotal_sum3,
                                 netprice,
                                 var_cur,
                                 exc_rat,
                                 ShownRate(var_cur, exc_rat),
                                 dou_funsub,
                                 dou_fundisdol,
                                 dou_funtaxdol,
                                 dou_funtaxdol1,
                                 dou_funnet
                                     )
        End Sub
        Function IsNewOpenEntry(ByVal r As DataRow) As Boolean
            ' True when some Tables(0) row has var_id equal to this Entry No, but no row is keyed
            ' by the pair (Entry No, "Open"). Find with two values needs a two-column primary key.
            ' And evaluates both lookups every time.
            Return Not IsNothing(ImportDataSet.Tables(0).Rows.Cast(Of DataRow)().Where(Function(r1 As DataRow) NullOK(r1("var_id")) = NullOK(r("Entry No"))).FirstOrDefault) And IsNothing(ImportDataSet.Tables(0).Rows.Find(New Object() {r("Entry No"), "Open"}))
        End Function
        Function IsNotExcludedType(ByVal r As DataRow) As Boolean
            ' True when the Type text is not among ColumnNames.
            Return Not ColumnNames.Contains(NullOK(r("Type")))
        End Function
        Function VendorMissing(ByVal r As DataRow) As Boolean
            ' Uses the same vendor lookup as AddImportRow, so a row that fails here would give
            ' AddImportRow no currency.
            Return IsNothing(ImportDataSet.Tables(1).Rows.Find(r("Vendor ID")))
        End Function
        Function TermMissing(ByVal r As DataRow) As Boolean
            ' A blank Term is accepted. Only a non-blank Term that is missing from Tables(9)
            ' counts as missing.
            Return NullOK(r("Term")) <> "" And IsNothing(ImportDataSet.Tables(9).Rows.Find(r("Term")))
        End Function
        Function ClassMissing(ByVal r As DataRow) As Boolean
            ' True when Class ID is not a key of Tables(2).
            Return IsNothing(ImportDataSet.Tables(2).Rows.Find(r("Class ID")))
        End Function
        Function LocationMissing(ByVal r As DataRow) As Boolean
            ' True when Location ID is not a key of Tables(4).
            Return IsNothing(ImportDataSet.Tables(4).Rows.Find(r("Location ID")))
        End Function
        Function ClassMissingForItem(ByVal r As DataRow) As Boolean
            ' Performs the same Tables(2) lookup as ClassMissing, with the row supplied by the
            ' caller.
            Return IsNothing(ImportDataSet.Tables(2).Rows.Find(r("Class ID")))
        End Function
        Function IsNewPurchaseItem(ByVal r As DataRow) As Boolean
            ' True only when ExistingTable has a "Purchase Inventory" row with this Entry No and
            ' Item ID is not a key of Tables(5).
            Return Not IsNothing(ExistingTable.Rows.Cast(Of DataRow)().Where(Function(r1 As DataRow) NullOK(r1("Entry No")) = NullOK(r("Entry No")) And NullOK(r1("Type")) = "Purchase Inventory").FirstOrDefault) And IsNothing(ImportDataSet.Tables(5).Rows.Find(r("Item ID")))
        End Function
        Function IsNewItemUom(ByVal r As DataRow) As Boolean
            ' The same entry test as IsNewPurchaseItem, then a lookup of the pair (Item ID, Uom
            ' ID) against the two-column key of Tables(6).
            Return Not IsNothing(ExistingTable.Rows.Cast(Of DataRow)().Where(Function(r1 As DataRow) NullOK(r1("Entry No")) = NullOK(r("Entry No")) And NullOK(r1("Type")) = "Purchase Inventory").FirstOrDefault) And IsNothing(ImportDataSet.Tables(6).Rows.Find(New Object() {r("Item ID"), r("Uom ID")}))
        End Function
        Sub ResetProgress()
            ' Must run before ProcessRow calls start, so that UpdateProgress and ShowFinalProgress
            ' step against the current RecordCount.
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = RecordCount
        End Sub
        Sub ResetProgressBar()
            ' Does the same as ResetProgress.
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = RecordCount
        End Sub
        Sub ProcessRow(ByVal r As DataRow)
            ' BeginInvoke runs UpdateProgress later on the UI thread. By then CurrentRecord
            ' has already been incremented, which the "- 1" in the labels accounts for.
            Form.BeginInvoke(New UiCallback(AddressOf UpdateProgress))
            CurrentRecord += 1
            ' DataRow.SetAdded marks the row as Added and throws InvalidOperationException unless
            ' the row is Unchanged.
            r.SetAdded()
            ' Pauses the calling thread briefly after each row.
            Thread.Sleep(1)
        End Sub
        Sub UpdateProgress()
            ' Keeps Value below RecordCount - 1 so it never passes Maximum. ShowFinalProgress
            ' sets the last step.
            If Form.ProgressIndicator.Value < RecordCount - 1 Then
                ' Example: CurrentRecord 51 and RecordCount 200 show "50 of 200" and "25 %". The
                ' "0.##" format keeps at most two decimals, so one third shows as 33.33.
                Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CurrentRecord - 1 & " of " & RecordCount & " records"
                ' Because "/" returns a Double, a RecordCount of 0 gives Infinity or NaN here
                ' rather than an exception.
                Form.PercentLabel.Text = (((CurrentRecord - 1) * 100) / RecordCount).ToString("0.##") & " %"
                Form.ProgressIndicator.Value += 1
            End If
        End Sub
        Sub ShowFinalProgress()
            ' Uses the same label formulas as UpdateProgress but without its guard. It touches the
            ' controls directly rather than through BeginInvoke, so it has to be called on the
            ' form's thread.
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CurrentRecord - 1 & " of " & RecordCount & " records"
            Form.PercentLabel.Text = (((CurrentRecord - 1) * 100) / RecordCount).ToString("0.##") & " %"
            ' Fills the bar to the Maximum that ResetProgress set from RecordCount.
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
        End Sub
    End Class
End Class
