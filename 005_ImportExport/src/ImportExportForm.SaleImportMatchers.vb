' Turns imported sale-invoice rows into fund line rows and journal header rows, and supplies the
' row predicates and lookup checks used to filter and validate that import. EntryTotals.AddLine
' prices one line at a time against running SCT, VAT and converted-total balances held on the same
' object, so the caller must prime LastRow, MatchingRows and those balances first and then call it
' in row order. ImportSale resolves the customer's currency precisions first, totals the entry's
' lines, and derives SCT, then VAT, then grand total. It converts these by the exchange rate and
' pushes any nonzero converted residue onto the last matching fund row.
Imports CustomClass.CustomModule
Imports CustomClass.ClassData
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Partial Public Class SYS_IE
    Inherits Form

#Region "Methods"
    Partial Friend Class ImportSession
        Partial Friend Class EntryRowHolder
            Partial Friend Class EntryTotals
#Region "Method"
                Friend Sub AddLine(ByVal r1 As DataRow)
                    ' Grand Total is the line's base for SCT and VAT. When it is zero, every
                    ' price, discount and tax value written is zero and no running balance
                    ' changes, though quantity, FOC and the two flags are still copied.
                    Dim dou_unipri As Double = ToDouble(r1("Grand Total"), Importer.AmountPrecision)
                    Dim any As Boolean = dou_unipri = 0
                    Dim dou_pri, dou_sub,
                        dou_dispri, dou_dis,
                        dou_taxper, dou_amt, dou_dolper, dou_dolamt As Double
                    Dim dou_oldpri, dou_oldsub, dou_olddisdol, dou_oldtaxdol1, dou_oldtaxdol As Double
                    If any Then
                        dou_pri = 0 : dou_sub = 0
                        dou_dispri = 0 : dou_dis = 0
                        dou_dolper = 0 : dou_dolamt = 0
                        dou_taxper = 0 : dou_amt = 0
                    Else
                        dou_pri = ToDouble(r1("Price"), Importer.AmountPrecision)
                        dou_sub = ToDouble(r1("Sub Total"), Importer.AmountPrecision)
                        dou_dispri = ToDouble(r1("Discount %"), P_DEC_PER_SYS)
                        dou_dis = ToDouble(r1("Discount $"), Importer.AmountPrecision)
                        ' SCT applies only when a last row has been set and the line's SCT flag is
                        ' true.
                        any = Not IsNothing(LastRow) And ToBoolean(r1("SCT (0 OR 1)"))
                        If any Then
                            ' The last flagged line is found by its position in MatchingRows. All
                            ' earlier lines take the rate, and the last line takes whatever is
                            ' left of SctAmount, so rounding never leaves tax unassigned.
                            Dim bo_last As Boolean = MatchingRows.IndexOf(r1) = MatchingRows.IndexOf(LastRow)
                            If bo_last Then
                                ' The rate is back-derived from the remainder. With SctAmount 7,
                                ' SctRate 5 and lines of 100 and 40, the first line takes 5 and
                                ' leaves 2, and the last line gets 2 at 2*100/40 = 5 %.
                                dou_taxper = ToDouble(SctAmount * 100 / dou_unipri, P_DEC_PER_SYS)
                                dou_amt = SctAmount
                            Else
                                dou_taxper = SctRate
                                dou_amt = ToDouble((dou_taxper / 100) * dou_unipri, Importer.AmountPrecision)
                                ' Each non-last line draws its share from the running SCT balance,
                                ' which the last line then takes in full.
                                SctAmount = ToDouble(SctAmount - dou_amt, Importer.AmountPrecision)
                            End If
                        Else
                            dou_taxper = 0
                            dou_amt = 0
                        End If
                        any = Not IsNothing(LastRow) And ToBoolean(r1("VAT (0 OR 1)"))
                        If any Then
                            Dim bo_last As Boolean = MatchingRows.IndexOf(r1) = MatchingRows.IndexOf(LastRow)
                            If bo_last Then
                                ' The VAT base is the grand total plus this line's SCT, so SCT
                                ' must be worked out first. A line of 100 with SCT 5 at VAT 10 %
                                ' gives 10.5.
                                dou_dolper = ToDouble(VatAmount * 100 / (dou_unipri + dou_amt), P_DEC_PER_SYS)
                                dou_dolamt = VatAmount
                            Else
                                dou_dolper = VatRate
                                dou_dolamt = ToDouble((dou_dolper / 100) * (dou_unipri + dou_amt), Importer.AmountPrecision)
                                VatAmount = ToDouble(VatAmount - dou_dolamt, Importer.AmountPrecision)

                            End If
                        Else
                            dou_dolper = 0 : dou_dolamt = 0
                        End If
                        ' The converted values use ExchangeRate and CurrencyPrecision, unlike the
                        ' source amounts, which use AmountPrecision.
                        dou_oldpri = ToDouble(dou_pri * ExchangeRate, Importer.CurrencyPrecision)
                        dou_oldsub = ToDouble(dou_sub * ExchangeRate, Importer.CurrencyPrecision)
                        dou_olddisdol = ToDouble(dou_dis * ExchangeRate, Importer.CurrencyPrecision)
                        dou_oldtaxdol1 = ToDouble(dou_dolamt * ExchangeRate, Importer.CurrencyPrecision)
                        dou_oldtaxdol = ToDouble(dou_amt * ExchangeRate, Importer.CurrencyPrecision)
                        ' The converted discount, VAT and SCT are taken off the fund balances. VAT
                        ' reduces FundTaxDollars and SCT reduces FundTaxDollarsSecond.
                        FundDiscountDollars = ToDouble(FundDiscountDollars - dou_olddisdol, Importer.CurrencyPrecision)
                        FundTaxDollars = ToDouble(FundTaxDollars - dou_oldtaxdol1, Importer.CurrencyPrecision)
                        FundTaxDollarsSecond = ToDouble(FundTaxDollarsSecond - dou_oldtaxdol, Importer.CurrencyPrecision)
                    End If
                    ' The values must follow FundsTable's column order. Pass fills two columns,
                    ' and the last value is the converted subtotal minus the converted discount.
                    Importer.FundsTable.Rows.Add(r1("Entry No"), Pass, r1("Account ID"), r1("Item ID"), r1("Description"), r1("Location ID"), r1("Class ID"),
                            r1("Uom ID"), ToDouble(r1("Quantity"), Importer.UnitPrecision), dou_pri, ToDouble(r1("Comparative Price"), Importer.PricePrecision), dou_sub, dou_dispri, dou_dis, dou_dolper,
                            dou_dolamt, dou_taxper, dou_amt, dou_unipri, ToDouble(r1("FOC"), Importer.UnitPrecision), ToBoolean(r1("VAT (0 OR 1)")), ToBoolean(r1("SCT (0 OR 1)")),
                            Pass, dou_oldpri, dou_oldsub, dou_olddisdol, dou_oldtaxdol1, dou_oldtaxdol, ToDouble(dou_oldsub - dou_olddisdol, Importer.CurrencyPrecision))
                    ' Pass is incremented only after the row is added, so each added row carries
                    ' the count before its own addition.
                    Pass = Pass + 1
                End Sub
#End Region
            End Class
        End Class
        ''' <summary>
        ''' Links an entry's header row to rows whose var_id equals the header's Entry No, with both
        ''' sides passed through NullOK.
        ''' </summary>
        Friend Class EntryMatcher
#Region "Method"
            Friend _entryRow As DataRow
            Friend Function MatchesVarEntry(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("var_id")) = NullOK(_entryRow("Entry No"))
            End Function
#End Region
        End Class
        ''' <summary>
        ''' Accepts rows of the same Entry No whose Type is exactly "General Item Sale".
        ''' </summary>
        Friend Class EntryGeneralSaleMatcher
#Region "Method"
            Friend _entryRow As DataRow
            Friend Function IsGeneralSaleEntry(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(_entryRow("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function
#End Region
        End Class
        ''' <summary>
        ''' Same entry-number match as the sale filters, but for rows typed "Apply to GL Account".
        ''' </summary>
        Friend Class AccountRowFilter
#Region "Method"
            Friend _entryRow As DataRow
            Friend Function IsGlAccountEntry(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(_entryRow("Entry No")) And NullOK(r1("Type")) = "Apply to GL Account"
            End Function
#End Region
        End Class
        ''' <summary>
        ''' Uses the same test as EntryGeneralSaleMatcher: same Entry No and type "General Item
        ''' Sale".
        ''' </summary>
        Friend Class ItemRowFilter
#Region "Method"
            Friend _entryRow As DataRow
            Friend Function IsSaleEntry(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(_entryRow("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function
#End Region
        End Class
        ''' <summary>
        ''' Also uses the same-entry "General Item Sale" test, exposed under a separate class.
        ''' </summary>
        Friend Class ItemUomRowFilter
#Region "Method"
            Friend _entryRow As DataRow
            Friend Function IsSaleLine(ByVal r1 As DataRow) As Boolean
                Return NullOK(r1("Entry No")) = NullOK(_entryRow("Entry No")) And NullOK(r1("Type")) = "General Item Sale"
            End Function
#End Region
        End Class
        ''' <summary>
        ''' Carries the current line row and the owning session, so its members can be passed as
        ''' delegates while reaching shared form controls and tables.
        ''' </summary>
        Friend Class ImportProgressWorker
            Friend _lineRow As DataRow
            Friend _parent As ImportSession
#Region "Method"
            Friend Sub ReportProgress()
                ' ProcessedCount minus one is shown as the count done, so the session's counter
                ' appears to run one ahead of the finished records.
                _parent.OwnerForm.lblLoading.Text = "Now importing " & _parent.OwnerForm.ProgressValue & " " & _parent.ProcessedCount - 1 & " of " & _parent.RecordCount & " records"
                ' The percentage uses the same offset count. For example, ProcessedCount 51 of
                ' RecordCount 200 shows "25 %".
                _parent.OwnerForm.PercentLabel.Text = ((_parent.ProcessedCount - 1) * 100 / _parent.RecordCount).ToString("0.##") & " %"
                _parent.OwnerForm.ProgressIndicator.Value += 1
            End Sub
            Friend Sub RemoveRow(ByVal r1 As DataRow)
                _parent.FundsTable.Rows.Remove(r1)
            End Sub
            Friend Function MatchesVarId(ByVal r1 As DataRow) As Boolean
                ' Compares var_id values after ToLower, so matching ignores case, unlike the other
                ' matchers.
                Return NullOK(r1("var_id")).ToLower = NullOK(_lineRow("var_id")).ToLower
            End Function
#End Region
        End Class
    End Class
    Partial Friend Class UnusedSaleInvoiceImportContext
        ''' <summary>
        ''' Fund line rows; ImportSale adjusts their discount and tax columns after the lines are
        ''' built.
        ''' </summary>
        Friend _fundTable As DataTable
        ''' <summary>
        ''' Receives one header row per imported entry from ImportSale.
        ''' </summary>
        Friend _journalTable As DataTable
        ''' <summary>
        ''' Source line rows, filtered per entry through LineTotals.IsSameEntry.
        ''' </summary>
        Friend _lineTable As DataTable
        Friend _amountPrecision, _totalPrecision As Double
        ''' <summary>
        ''' _intRate sets the rounding of the exchange rate, and _intPrice is loaded from the
        ''' currency's int_price.
        ''' </summary>
        Friend _intPrice, _pricePrecision, _intRate As Integer
        ''' <summary>
        ''' Type names tested by IsExcludedType.
        ''' </summary>
        Friend _excludedTypes As String()
        ''' <summary>
        ''' Holds the last currency row found. Because it is a field, it survives across ImportSale
        ''' calls.
        ''' </summary>
        Friend _currencyRow As DataRow
        Friend _customerRow As DataRow
#Region "Method"
        Friend Sub ImportSale(ByVal r As DataRow)
            Dim c As New EntryContext()
            c.EntryRow = r
            Dim e As New EntryContext.LineTotals()
            e.Worker = Me
            e.Context = c
            Dim dou_olddisdol, dou_oldamt, dou_oldsub, dou_oldtaxdol1, dou_oldtaxdol As Double
            Dim str_cur As String = Nothing
            ' Tables(1) is looked up by Customer ID, and the customer's var_cur then selects a
            ' currency row in Tables(7). If either lookup fails, str_cur stays Nothing and the
            ' previous precisions stay in force.
            _customerRow = TargetDataSet.Tables(1).Rows.Find(r("Customer ID"))
            Dim lastLine As DataRow
            Dim dou_dolgrand As Double
            Dim disRow, vatRow, sctRow As DataRow
            If Not IsNothing(_customerRow) Then
                str_cur = _customerRow("var_cur")
                _currencyRow = TargetDataSet.Tables(7).Rows.Find(str_cur)
                If Not IsNothing(_currencyRow) Then
                    _intPrice = _currencyRow("int_price")
                    _amountPrecision = _currencyRow("int_amt")
                    _intRate = _currencyRow("int_rate")
                End If
            End If
            e.EntryRows = _lineTable.Rows.Cast(Of DataRow).Where(AddressOf e.IsSameEntry).ToList
            ' FirstEntryRow takes the last matching primary line, not the first.
            e.FirstEntryRow = e.EntryRows.Where(AddressOf IsPrimaryLine).LastOrDefault
            lastLine = e.EntryRows.Where(AddressOf IsSecondaryLine).LastOrDefault
            ' The exchange rate must be rounded before AccumulateTotals and BuildReportRow run,
            ' since LineTotals reads it from e.
            e.ExchangeRate = ToDouble(r("Exchange Rate"), _intRate)
            e.EntryRows.ForEach(AddressOf e.AccumulateTotals)
            e.VatRate = ToDouble(r("VAT %"), P_DEC_PER_SYS)
            e.SctRate = ToDouble(r("SCT %"), P_DEC_PER_SYS)
            ' SCT is charged on the SCT-flagged subtotal less its discount. With 200, 0 and 10 %,
            ' that gives 20.
            e.SctDiscountRemaining = ToDouble(ToDouble(e.SctSubTotal - e.SctDiscount, _amountPrecision) * e.SctRate / 100, _amountPrecision)
            ' VAT is charged on the VAT-flagged net plus the SCT: (200 - 0 + 20) * 10 % = 22.
            e.VatDiscountRemaining = ToDouble(ToDouble(e.VatSubTotal - e.VatDiscount + e.SctDiscountRemaining, _amountPrecision) * e.VatRate / 100, _amountPrecision)
            ' Grand total is subtotal - discount + VAT + SCT, so 200 - 0 + 22 + 20 = 242 in the
            ' example.
            dou_dolgrand = ToDouble(e.SubTotal - e.TotalDiscount + e.VatDiscountRemaining + e.SctDiscountRemaining, _amountPrecision)
            dou_oldsub = ToDouble(e.SubTotal * e.ExchangeRate, _totalPrecision)
            dou_olddisdol = ToDouble(e.TotalDiscount * e.ExchangeRate, _totalPrecision)
            dou_oldtaxdol1 = ToDouble(e.VatDiscountRemaining * e.ExchangeRate, _totalPrecision)
            dou_oldtaxdol = ToDouble(e.SctDiscountRemaining * e.ExchangeRate, _totalPrecision)
            dou_oldamt = ToDouble(dou_dolgrand * e.ExchangeRate, _totalPrecision)
            ' The net totals start at the converted figures. Whatever BuildReportRow leaves
            ' nonzero is added to the last matching fund row below.
            e.NetDiscountTotal = dou_olddisdol
            e.NetVatDiscountTotal = dou_oldtaxdol1
            e.NetSctDiscountTotal = dou_oldtaxdol
            ' From here VatSubTotal and SctSubTotal hold the computed tax amounts, and those go
            ' into the journal row.
            e.VatSubTotal = e.VatDiscountRemaining
            e.SctSubTotal = e.SctDiscountRemaining
            ' RowNumber must be reset to 1 before the lines are built.
            e.RowNumber = 1
            e.EntryRows.ForEach(AddressOf e.BuildReportRow)
            If e.NetDiscountTotal <> 0 Then
                disRow = _fundTable.Rows.Cast(Of DataRow).Where(AddressOf IsDiscountFundRow).LastOrDefault
                If Not IsNothing(disRow) Then
                    ' After the discount is adjusted, dou_funnet is recomputed so it stays
                    ' dou_funsub minus dou_fundisdol.
                    disRow("dou_fundisdol") = ToDouble(disRow("dou_fundisdol") + e.NetDiscountTotal, _totalPrecision)
                    disRow("dou_funnet") = ToDouble(disRow("dou_funsub") - disRow("dou_fundisdol"), _totalPrecision)
                End If
            End If
            If e.NetVatDiscountTotal <> 0 Then
                vatRow = _fundTable.Rows.Cast(Of DataRow).Where(AddressOf IsVatFundRow).LastOrDefault
                ' The VAT residue goes to dou_funtaxdol.
                If Not IsNothing(vatRow) Then vatRow("dou_funtaxdol") = ToDouble(vatRow("dou_funtaxdol") + e.NetVatDiscountTotal, _totalPrecision)
            End If
            If e.NetSctDiscountTotal <> 0 Then
                sctRow = _fundTable.Rows.Cast(Of DataRow).Where(AddressOf IsSctFundRow).LastOrDefault
                ' The SCT residue goes to dou_funtaxdol1.
                If Not IsNothing(sctRow) Then sctRow("dou_funtaxdol1") = ToDouble(sctRow("dou_funtaxdol1") + e.NetSctDiscountTotal, _totalPrecision)
            End If
            ' UID and Now each fill two columns. CDate throws InvalidCastException if a date cell
            ' cannot be converted, and then no journal row is added.
            _journalTable.Rows.Add(r("Entry No"), r("Type"), r("Customer ID"), r("Employee ID"), r("Price Code"),
                       r("Class ID"), r("Term"), r("Reference"), r("Remark"), r("PO Number"),
                       r("Quotation / SO Number"),
                       r("Ship To Address ID"), r("Ship To Address"), UID, UID, Now, Now,
                       CDate(r("Date (dd-MMM-YYYY)")), CDate(r("Due Date (dd-MMM-YYYY)")), e.SubTotal, ToDouble(r("Discount %"), P_DEC_PER_SYS),
                       e.TotalDiscount, e.VatRate, e.VatSubTotal, e.SctRate, e.SctSubTotal, dou_dolgrand, str_cur, e.ExchangeRate, dou_oldsub,
                       dou_olddisdol, dou_oldtaxdol1, dou_oldtaxdol, dou_oldamt)
        End Sub
        Friend Function HasNoOpenEntry(ByVal r As DataRow) As Boolean
            Dim c As New EntryExistenceCheck()
            c.EntryRow = r
            ' bo_found is true when any Tables(0) row passes the check's MatchesVarEntry.
            Dim bo_found As Boolean = Not IsNothing(TargetDataSet.Tables(0).Rows.Cast(Of DataRow).Where(AddressOf c.MatchesVarEntry).FirstOrDefault)
            ' Returns True only when the entry exists and the primary-key lookup on (Entry No,
            ' "Open") finds nothing. Find with two values requires a two-column primary key.
            Return bo_found And IsNothing(TargetDataSet.Tables(0).Rows.Find({c.EntryRow("Entry No"), "Open"}))
        End Function
        Friend Function IsExcludedType(ByVal r As DataRow) As Boolean
            ' Returns True for types that are absent from _excludedTypes.
            Return Not _excludedTypes.Contains(NullOK(r("Type")))
        End Function
        Friend Function CustomerMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(TargetDataSet.Tables(1).Rows.Find(r("Customer ID")))
        End Function
        Friend Function EmployeeMissing(ByVal r As DataRow) As Boolean
            ' Employee IDs are checked against Tables(10), and price codes below against
            ' Tables(11).
            Return IsNothing(TargetDataSet.Tables(10).Rows.Find(r("Employee ID")))
        End Function
        Friend Function PriceCodeMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(TargetDataSet.Tables(11).Rows.Find(r("Price Code")))
        End Function
        Friend Function ClassNotListed(ByVal r As DataRow) As Boolean
            Return IsNothing(TargetDataSet.Tables(2).Rows.Find(r("Class ID")))
        End Function
        Friend Function TermMissing(ByVal r As DataRow) As Boolean
            ' A blank Term passes. Only a non-blank term missing from Tables(9) is reported.
            Return NullOK(r("Term")) <> "" And IsNothing(TargetDataSet.Tables(9).Rows.Find(r("Term")))
        End Function
        Friend Function HasUnknownLocation(ByVal r As DataRow) As Boolean
            Dim c As New LocationCheck()
            c.EntryRow = r
            ' Reports a problem only when ImportRows holds at least one row accepted by
            ' IsSaleLineForEntry and the header row's Location ID is not a key in Tables(4).
            Return Not IsNothing(ImportRows.Rows.Cast(Of DataRow).Where(AddressOf c.IsSaleLineForEntry).FirstOrDefault) And IsNothing(TargetDataSet.Tables(4).Rows.Find(c.EntryRow("Location ID")))
        End Function
        Friend Function ClassNotFound(ByVal r As DataRow) As Boolean
            ' This is the same Tables(2) Class ID lookup as ClassNotListed.
            Return IsNothing(TargetDataSet.Tables(2).Rows.Find(r("Class ID")))
        End Function
#End Region
    End Class
#End Region
End Class
