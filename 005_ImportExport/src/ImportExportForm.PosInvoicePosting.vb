' Turns one imported POS invoice row into posting records: PostEntry collects the invoice's item
' rows and payment rows by Entry No, sums them through an EntryCalculator, derives SCT, VAT and
' service charge, then appends one header row to EntryTable and payment rows to DetailTable. The
' context keeps the target tables, lookup data and currency precision across calls, while a new
' EntryData and EntryCalculator are built on each call, so running totals start at zero every
' time. Converted discount and tax amounts left after the line pass are added onto the last
' matching FundingTable rows. When CustomModule.SysNegative() is true, the matching rows are
' written to the database first, and a positive message check sets Saved, after which every later
' PostEntry call does nothing.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class PosInvoiceImportContext

        ''' <summary>
        ''' Receives the leftover converted discount, VAT, SCT and service amounts at the end of
        ''' PostEntry, each added to the last row its account predicate picks.
        ''' </summary>
        Public FundingTable As DataTable
        Public EntryTable As DataTable
        Public DetailTable As DataTable
        Public SourceTable As DataTable
        Public ReferenceTable As DataTable
        ''' <summary>
        ''' Only tables 1 (customers keyed by Customer ID), 7 (currencies keyed by code) and 12
        ''' (payment methods) are read here; Rows.Find needs a primary key on tables 1 and 7.
        ''' </summary>
        Public LookupDataSet As DataSet
        Public SecondaryAmount As Double
        Public ReferenceCode As String
        ''' <summary>
        ''' Used as a count of decimal places through CInt for every amount in the entry's own
        ''' currency; it is reset only when both the customer and its currency are found.
        ''' </summary>
        Public AmountPrecision As Double
        ''' <summary>
        ''' Decimal places for every value multiplied by the exchange rate.
        ''' </summary>
        Public ConversionPrecision As Double
        Public PriceLevel As Integer
        Public ExchangeRateDecimals As Integer
        ''' <summary>
        ''' Once set, PostEntry skips its whole body on every later call.
        ''' </summary>
        Public Saved As Boolean
        ''' <summary>
        ''' Keeps the previous invoice's row when the current lookup fails, so the precision fields
        ''' may come from an earlier customer.
        ''' </summary>
        Public CurrencyRow As DataRow
        Public CustomerRow As DataRow
        Public ParentForm As SYS_IE

        ''' <summary>
        ''' Builds and posts one invoice from source row r. The order of the calculator steps
        ''' matters: the totals must be accumulated before any tax is computed, and the tax fields
        ''' are overwritten before the line pass.
        ''' </summary>
        Public Sub PostEntry(r As DataRow)
            Dim entry As New EntryData()
            entry.SourceRow = r
            Dim calc As New EntryData.EntryCalculator()
            calc.Context = Me
            calc.Entry = entry
            If Not Saved Then
                Dim currencyCode As String = Nothing
                ' If the customer is not found, currencyCode stays Nothing, and that is what gets
                ' written to the header row.
                CustomerRow = LookupDataSet.Tables(1).Rows.Find(entry.SourceRow("Customer ID"))
                If Not IsNothing(CustomerRow) Then
                    currencyCode = CStr(CustomerRow("var_cur"))
                    CurrencyRow = LookupDataSet.Tables(7).Rows.Find(currencyCode)
                    If Not IsNothing(CurrencyRow) Then
                        PriceLevel = CInt(CurrencyRow("int_price"))
                        AmountPrecision = CDbl(CurrencyRow("int_amt"))
                        ExchangeRateDecimals = CInt(CurrencyRow("int_rate"))
                    End If
                End If
                ' Item rows and payment rows are matched only on Entry No through
                ' CustomModule.NullOK, so both sides are normalised the same way before they are
                ' compared.
                calc.MatchingRows = SourceTable.Rows.Cast(Of DataRow)().Where(AddressOf calc.MatchesEntryNo).ToList()
                Dim paymentRows As List(Of DataRow) = ReferenceTable.Rows.Cast(Of DataRow)().Where(AddressOf calc.MatchesReferenceEntry).ToList()
                ' While this mode is on, the matching rows are copied through saveContext.cjo into
                ' the parent form's table 3 with a Sequence counter that starts at 1. The database
                ' table is cleared, and the rows are then pushed to it.
                If CustomModule.SysNegative() Then
                    Dim saveContext As New RowSaveContext()
                    saveContext.Context = Me
                    ParentForm._dataSet.Tables(3).Rows.Clear()
                    saveContext.Sequence = 1
                    calc.MatchingRows.ForEach(AddressOf saveContext.cjo)
                    CustomModule.DeleteTable("pos_sys_tem_ar_in", Nothing)
                    ' The command builder produces the insert, update and delete commands that the
                    ' adapter's Update needs; without it, Update would fail for rows that have no
                    ' command.
                    Dim builder As New MySqlCommandBuilder(ParentForm._dataAdapters(3))
                    ParentForm._dataAdapters(3).Update(ParentForm._dataSet.Tables(3))
                    ' A True result marks the import as saved and stops here, so this invoice gets
                    ' no header or detail rows.
                    If CustomModule.SysNegativeMsg("POS-AR-IN", CustomModule.NullOK(entry.SourceRow("Entry No")), "SAVE") Then
                        Saved = True
                        Exit Sub
                    End If
                End If
                calc.LastAccountRow = calc.MatchingRows.Where(AddressOf IsPrimaryLine).LastOrDefault()
                calc.LastFundRow = calc.MatchingRows.Where(AddressOf IsSecondaryLine).LastOrDefault()
                ' The exchange rate is rounded to the currency's rate decimals before it is used,
                ' so every converted figure uses the rounded rate.
                calc.ExchangeRate = CustomModule.ToDouble(entry.SourceRow("Exchange Rate"), ExchangeRateDecimals)
                calc.MatchingRows.ForEach(AddressOf calc.AccumulateTotals)
                calc.VatRate = CustomModule.ToDouble(entry.SourceRow("VAT %"), CustomModule.P_DEC_PER_SYS)
                calc.SctRate = CustomModule.ToDouble(entry.SourceRow("SCT %"), CustomModule.P_DEC_PER_SYS)
                calc.ServiceRate = CustomModule.ToDouble(entry.SourceRow("SVC %"), CustomModule.P_DEC_PER_SYS)
                ' SCT is charged on the net of SCT-flagged lines. For example, with SCT subtotal
                ' 100, discount 10 and rate 10, SctAmount is round(90) * 10 / 100 = 9.
                calc.SctAmount = CustomModule.ToDouble(CustomModule.ToDouble(calc.SctSubTotal - calc.SctDiscountSum, CInt(AmountPrecision)) * calc.SctRate / 100, CInt(AmountPrecision))
                ' The VAT base includes SctAmount, so VAT is charged on top of SCT. Continuing the
                ' example with all lines VAT-flagged and a rate of 10, VatAmount is (90 + 9) * 10
                ' / 100 = 9.9.
                calc.VatAmount = CustomModule.ToDouble(CustomModule.ToDouble(calc.VatSubTotal - calc.VatDiscountSum + calc.SctAmount, CInt(AmountPrecision)) * calc.VatRate / 100, CInt(AmountPrecision))
                calc.ServiceAmount = CustomModule.ToDouble(CustomModule.ToDouble(calc.ServiceSubTotal - calc.ServiceDiscountSum, CInt(AmountPrecision)) * calc.ServiceRate / 100, CInt(AmountPrecision))
                ' Grand total in the entry's currency. In the example, 100 - 10 + 9.9 + 9 = 108.9
                ' when there is no service charge.
                Dim total As Double = CustomModule.ToDouble(calc.SubTotal - calc.DiscountSum + calc.VatAmount + calc.SctAmount + calc.ServiceAmount, CInt(AmountPrecision))
                ' Each converted figure is rounded on its own, so the converted parts need not add
                ' up exactly to totalConverted.
                Dim subTotalConverted As Double = CustomModule.ToDouble(calc.SubTotal * calc.ExchangeRate, CInt(ConversionPrecision))
                Dim discountConverted As Double = CustomModule.ToDouble(calc.DiscountSum * calc.ExchangeRate, CInt(ConversionPrecision))
                Dim vatConverted As Double = CustomModule.ToDouble(calc.VatAmount * calc.ExchangeRate, CInt(ConversionPrecision))
                Dim sctConverted As Double = CustomModule.ToDouble(calc.SctAmount * calc.ExchangeRate, CInt(ConversionPrecision))
                Dim serviceConverted As Double = CustomModule.ToDouble(calc.ServiceAmount * calc.ExchangeRate, CInt(ConversionPrecision))
                Dim totalConverted As Double = CustomModule.ToDouble(total * calc.ExchangeRate, CInt(ConversionPrecision))
                ' These running values are handed to the cjl line pass; whatever is still nonzero
                ' afterwards goes onto the funding rows below.
                calc.FundDollars = discountConverted
                calc.RemainingVat = vatConverted
                calc.RemainingSct = sctConverted
                calc.RemainingServiceValue = serviceConverted
                ' From here on, the three subtotal fields hold tax amounts, not bases; the header
                ' row relies on this.
                calc.VatSubTotal = calc.VatAmount
                calc.SctSubTotal = calc.SctAmount
                calc.ServiceSubTotal = calc.ServiceAmount
                calc.LineNumber = 1
                calc.MatchingRows.ForEach(AddressOf calc.cjl)
                If calc.FundDollars <> 0 Then
                    ' Only the last discount-account row is changed, and its net amount is
                    ' recomputed from dou_funsub so that it stays consistent with the new
                    ' discount.
                    Dim discountRow As DataRow = FundingTable.Rows.Cast(Of DataRow)().Where(AddressOf IsDiscountAccountRow).LastOrDefault()
                    If Not IsNothing(discountRow) Then
                        discountRow("dou_fundisdol") = CustomModule.ToDouble(discountRow("dou_fundisdol") + calc.FundDollars, CInt(ConversionPrecision))
                        discountRow("dou_funnet") = CustomModule.ToDouble(discountRow("dou_funsub") - discountRow("dou_fundisdol"), CInt(ConversionPrecision))
                    End If
                End If
                If calc.RemainingVat <> 0 Then
                    Dim vatRow As DataRow = FundingTable.Rows.Cast(Of DataRow)().Where(AddressOf IsVatAccountRow).LastOrDefault()
                    If Not IsNothing(vatRow) Then vatRow("dou_funtaxdol") = CustomModule.ToDouble(vatRow("dou_funtaxdol") + calc.RemainingVat, CInt(ConversionPrecision))
                End If
                If calc.RemainingSct <> 0 Then
                    Dim sctRow As DataRow = FundingTable.Rows.Cast(Of DataRow)().Where(AddressOf IsSctAccountRow).LastOrDefault()
                    If Not IsNothing(sctRow) Then sctRow("dou_funtaxdol1") = CustomModule.ToDouble(sctRow("dou_funtaxdol1") + calc.RemainingSct, CInt(ConversionPrecision))
                End If
                If calc.RemainingServiceValue <> 0 Then
                    Dim serviceRow As DataRow = FundingTable.Rows.Cast(Of DataRow)().Where(AddressOf IsServiceChargeAccountRow).LastOrDefault()
                    If Not IsNothing(serviceRow) Then serviceRow("dou_funsvcdol") = CustomModule.ToDouble(serviceRow("dou_funsvcdol") + calc.RemainingServiceValue, CInt(ConversionPrecision))
                End If
                calc.AllocatedAmount = 0
                Dim changeAmount As Double = 0
                Dim paidConverted As Double = 0
                Dim changeConverted As Double = 0
                ' Every payment row adds its rounded rate * amount to AllocatedAmount and writes
                ' one detail line.
                paymentRows.ForEach(AddressOf calc.PostMethodDetail)
                ' Underpayment is filled with a synthetic M001 USD line at rate 1. For example,
                ' with a total of 108.9 and payments of 100, a line of 8.9 is added and the entry
                ' counts as fully paid with no change.
                If calc.AllocatedAmount < total Then
                    Dim remaining As Double = total - calc.AllocatedAmount
                    DetailTable.Rows.Add(entry.SourceRow("Entry No"), "M001", "USD", "1", remaining, remaining, CustomModule.ToDouble(remaining * calc.ExchangeRate, CInt(ConversionPrecision)))
                    calc.AllocatedAmount = total
                    changeAmount = 0
                    changeConverted = 0
                    paidConverted = totalConverted
                ElseIf calc.AllocatedAmount = total Then
                    calc.AllocatedAmount = total
                    changeAmount = 0
                    changeConverted = 0
                    paidConverted = totalConverted
                Else
                    changeAmount = calc.AllocatedAmount - total
                    changeConverted = CustomModule.ToDouble(changeAmount * calc.ExchangeRate, CInt(ConversionPrecision))
                    paidConverted = CustomModule.ToDouble(calc.AllocatedAmount * calc.ExchangeRate, CInt(ConversionPrecision))
                End If
                ' Values are positional and must follow EntryTable's column order exactly. The
                ' status is always "Open", both timestamps are Now, and the date column is parsed
                ' with CDate, which throws on text it cannot read.
                EntryTable.Rows.Add(entry.SourceRow("Entry No"),
                                    entry.SourceRow("Type"),
                                    entry.SourceRow("Customer ID"),
                                    entry.SourceRow("Employee ID"),
                                    entry.SourceRow("Price Code"),
                                    "Open",
                                    entry.SourceRow("Reference"),
                                    entry.SourceRow("Remark"),
                                    currencyCode,
                                    entry.SourceRow("Prefix ID"),
                                    CustomModule.UID,
                                    CustomModule.UID,
                                    "",
                                    "",
                                    CDate(entry.SourceRow("Date (dd-MMM-YYYY)")),
                                    Now,
                                    Now,
                                    Nothing,
                                    Nothing,
                                    Nothing,
                                    calc.SubTotal,
                                    CustomModule.ToDouble(entry.SourceRow("Discount %"), CustomModule.P_DEC_PER_SYS),
                                    calc.DiscountSum,
                                    calc.VatRate,
                                    calc.VatSubTotal,
                                    calc.SctRate,
                                    calc.SctSubTotal,
                                    calc.ServiceRate,
                                    calc.ServiceAmount,
                                    total,
                                    calc.AllocatedAmount,
                                    changeAmount,
                                    calc.ExchangeRate,
                                    subTotalConverted,
                                    discountConverted,
                                    vatConverted,
                                    sctConverted,
                                    serviceConverted,
                                    totalConverted,
                                    paidConverted,
                                    changeConverted,
                                    0,
                                    "",
                                    ReferenceCode,
                                    entry.SourceRow("Location ID"),
                                    "",
                                    Nothing,
                                    Nothing,
                                    "",
                                    "",
                                    1,
                                    SecondaryAmount)
            End If
        End Sub

        Partial Friend Class EntryData

            ''' <summary>
            ''' The imported invoice row that every Entry No comparison and every header field is
            ''' read from.
            ''' </summary>
            Public SourceRow As DataRow

            Partial Friend Class EntryCalculator

                ''' <summary>
                ''' Holds the converted discount, and the three Remaining fields hold converted
                ''' taxes, for the line pass to consume before PostEntry posts what is left.
                ''' </summary>
                Public FundDollars As Double
                Public RemainingServiceValue As Double
                Public RemainingVat As Double
                Public RemainingSct As Double
                Public ServiceAmount As Double
                Public ServiceRate As Double
                Public VatAmount As Double
                Public SctAmount As Double
                Public VatRate As Double
                Public SctRate As Double
                ''' <summary>
                ''' The source rows whose Entry No equals the invoice's; both the totals pass and
                ''' the line pass walk them in table order.
                ''' </summary>
                Public MatchingRows As List(Of DataRow)
                Public LineNumber As Integer
                Public ExchangeRate As Double
                ''' <summary>
                ''' Starts at 0 on each payment pass and is compared against the grand total to
                ''' decide between a filler line, exact payment and change.
                ''' </summary>
                Public AllocatedAmount As Double
                Public LastAccountRow As DataRow
                Public LastFundRow As DataRow
                Public DiscountSum As Double
                Public ServiceDiscountSum As Double
                Public VatDiscountSum As Double
                Public SctDiscountSum As Double
                Public SubTotal As Double
                Public ServiceSubTotal As Double
                Public VatSubTotal As Double
                Public SctSubTotal As Double
                Public Entry As EntryData
                Public Context As PosInvoiceImportContext

                ''' <summary>
                ''' Posts one payment row. The method's currency comes from the first lookup row
                ''' matched by MethodLineContext.IsSameMethod, with USD used when none matches. CDbl
                ''' on Rate throws when that cell is DBNull.
                ''' </summary>
                Public Sub PostMethodDetail(R_PMT As DataRow)
                    Dim lineContext As New MethodLineContext()
                    lineContext.Owner = Me
                    lineContext.VarId = CStr(R_PMT("Method ID"))
                    Dim rate As Double = CDbl(R_PMT("Rate"))
                    Dim amount As Double = CustomModule.ToDouble(R_PMT("Amount"), CInt(Context.AmountPrecision))
                    Dim currencyCode As String = ""
                    Context.PaymentMethodRow = Context.LookupDataSet.Tables(12).Rows.Cast(Of DataRow)().Where(AddressOf lineContext.IsSameMethod).FirstOrDefault()
                    If Not IsNothing(Context.PaymentMethodRow) Then
                        currencyCode = CStr(Context.PaymentMethodRow("var_cur"))
                    Else
                        currencyCode = "USD"
                    End If
                    ' The rounded product of rate and amount counts toward the paid total. For
                    ' example, rate 1.5 and amount 20 add 30.
                    AllocatedAmount += CustomModule.ToDouble(rate * amount, CInt(Context.AmountPrecision))
                    ' Detail columns are Entry No, method, currency, rate, raw amount, amount in
                    ' the entry's currency, and that amount converted with the invoice's rate.
                    Context.DetailTable.Rows.Add(Entry.SourceRow("Entry No"),
                                                 lineContext.VarId,
                                                 currencyCode,
                                                 rate,
                                                 amount,
                                                 CustomModule.ToDouble(rate * amount, CInt(Context.AmountPrecision)),
                                                 CustomModule.ToDouble(CustomModule.ToDouble(rate * amount, CInt(Context.AmountPrecision)) * ExchangeRate, CInt(Context.ConversionPrecision)))
                End Sub

                Public Function MatchesEntryNo(r1 As DataRow) As Boolean
                    Return CustomModule.NullOK(r1("Entry No")) = CustomModule.NullOK(Entry.SourceRow("Entry No"))
                End Function

                ''' <summary>
                ''' Applied to ReferenceTable rows; the test is the same as MatchesEntryNo.
                ''' </summary>
                Public Function MatchesReferenceEntry(r1 As DataRow) As Boolean
                    Return CustomModule.NullOK(r1("Entry No")) = CustomModule.NullOK(Entry.SourceRow("Entry No"))
                End Function

                ''' <summary>
                ''' Adds one item row into the overall sums and into every tax bucket whose flag is
                ''' set, so a single line can count toward VAT, SCT and service at once. Each
                ''' addition is rounded to AmountPrecision, so the sums stay at that precision as
                ''' they grow.
                ''' </summary>
                Public Sub AccumulateTotals(r1 As DataRow)
                    SubTotal = CustomModule.ToDouble(SubTotal + CustomModule.ToDouble(r1("Sub Total"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                    DiscountSum = CustomModule.ToDouble(DiscountSum + CustomModule.ToDouble(r1("Discount $"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                    If CustomModule.ToBoolean(r1("VAT (0 OR 1)")) Then
                        VatSubTotal = CustomModule.ToDouble(VatSubTotal + CustomModule.ToDouble(r1("Sub Total"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                        VatDiscountSum = CustomModule.ToDouble(VatDiscountSum + CustomModule.ToDouble(r1("Discount $"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                    End If
                    If CustomModule.ToBoolean(r1("SCT (0 OR 1)")) Then
                        SctSubTotal = CustomModule.ToDouble(SctSubTotal + CustomModule.ToDouble(r1("Sub Total"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                        SctDiscountSum = CustomModule.ToDouble(SctDiscountSum + CustomModule.ToDouble(r1("Discount $"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                    End If
                    If CustomModule.ToBoolean(r1("SVC (0 OR 1)")) Then
                        ServiceSubTotal = CustomModule.ToDouble(ServiceSubTotal + CustomModule.ToDouble(r1("Sub Total"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                        ServiceDiscountSum = CustomModule.ToDouble(ServiceDiscountSum + CustomModule.ToDouble(r1("Discount $"), CInt(Context.AmountPrecision)), CInt(Context.AmountPrecision))
                    End If
                End Sub
            End Class
        End Class
    End Class
End Class
