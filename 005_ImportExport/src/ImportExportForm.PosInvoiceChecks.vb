Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Point-of-sale invoices read from a workbook (AR_IN_POS): SHEET1 (InvoiceSheet) the invoices,
    ''' SHEET2 their lines, SHEET3 their payments. LookupDataSet is the lookup set of
    ''' DORVOLIO_PRO_IMP_EXP_1: 0 invoices (id, status), 1 customers, 4 locations, 5 items,
    ''' 6 item units, 7 currencies, 10 employees, 11 price codes, 12 payment methods.
    ''' </summary>
    Partial Friend Class PosInvoiceImportContext
        Public InvoiceSheet As DataTable
        Public QuantityDecimals As Integer
        Public FirstPaymentMethodRow As DataRow
        Public PaymentMethodRow As DataRow
        Public types As String()
        Public max, current As Integer

        Public Function IsPostedOrDeleted(ByVal r As DataRow) As Boolean
            Return LookupDataSet.Tables(0).Rows.Cast(Of DataRow).Any(Function(x) NullOK(x(0)) = NullOK(r("Entry No"))) And IsNothing(LookupDataSet.Tables(0).Rows.Find({r("Entry No"), "Open"}))
        End Function

        Public Function IsUnknownType(ByVal r As DataRow) As Boolean
            Return Not types.Contains(NullOK(r("Type")))
        End Function

        Public Function IsUnknownCustomer(ByVal r As DataRow) As Boolean
            Return IsNothing(LookupDataSet.Tables(1).Rows.Find(r("Customer ID")))
        End Function

        Public Function IsUnknownEmployee(ByVal r As DataRow) As Boolean
            Return IsNothing(LookupDataSet.Tables(10).Rows.Find(r("Employee ID")))
        End Function

        Public Function IsUnknownPriceCode(ByVal r As DataRow) As Boolean
            Return IsNothing(LookupDataSet.Tables(11).Rows.Find(r("Price Code")))
        End Function

        Public Function IsUnknownHeaderLocation(ByVal r As DataRow) As Boolean
            Return IsNothing(LookupDataSet.Tables(4).Rows.Find(r("Location ID")))
        End Function

        Public Function IsUnknownLocation(ByVal r As DataRow) As Boolean
            Return IsNothing(LookupDataSet.Tables(4).Rows.Find(r("Location ID")))
        End Function

        Public Function IsUnknownItem(ByVal r As DataRow) As Boolean
            Return IsNothing(LookupDataSet.Tables(5).Rows.Find(r("Item ID")))
        End Function

        Public Function IsUnknownUom(ByVal r As DataRow) As Boolean
            Return IsNothing(LookupDataSet.Tables(6).Rows.Find({r("Item ID"), r("Uom ID")}))
        End Function

        Public Sub ShowHeaderProgress()
            StartBar("invoices")
        End Sub

        Public Sub ShowDetailProgress()
            StartBar("lines")
        End Sub

        Public Sub ShowPaymentProgress()
            StartBar("payments")
        End Sub

        Private Sub StartBar(ByVal Part As String)
            ParentForm.ProgressIndicator.Value = 0
            ParentForm.ProgressIndicator.Maximum = max
            ParentForm.lblLoading.Text = "Now importing " & ParentForm.ProgressValue & " " & Part
        End Sub

        Private Sub StepBar()
            ParentForm.lblLoading.Text = "Now importing " & ParentForm.ProgressValue & " " & (current - 1) & " of " & max & " records"
            ParentForm.PercentLabel.Text = If(max > 0, ((current - 1) * 100 / max).ToString("0.##"), "0") & " %"
            If ParentForm.ProgressIndicator.Value < ParentForm.ProgressIndicator.Maximum Then ParentForm.ProgressIndicator.Value += 1
        End Sub

        Public Sub ResetFormTitle()
            ParentForm.ProgressIndicator.Value = ParentForm.ProgressIndicator.Maximum
            ParentForm.PercentLabel.Text = "100 %"
        End Sub

        ' Lines and payments left in their tables are all inserted: those of a saved invoice
        ' replace its old ones.
        Public Sub dt_detail_Add(ByVal r As DataRow)
            ParentForm.BeginInvoke(New UiCallback(AddressOf StepBar))
            current += 1
            r.SetAdded()
        End Sub

        Public Sub dt_pay_add(ByVal r As DataRow)
            ParentForm.BeginInvoke(New UiCallback(AddressOf StepBar))
            current += 1
            r.SetAdded()
        End Sub

        ''' <summary>One invoice of the save loop; each progress callback gets its own copy.</summary>
        Friend Class RowRemover
            Public ItemRow As DataRow
            Public Context As PosInvoiceImportContext

            Public Sub New()
            End Sub

            Public Sub New(ByVal other As RowRemover)
                If other IsNot Nothing Then
                    ItemRow = other.ItemRow
                    Context = other.Context
                End If
            End Sub

            Public Sub ShowRowProgress()
                Context.StepBar()
            End Sub

            Public Function IsDetailOfRow(ByVal r As DataRow) As Boolean
                Return NullOK(r(0)) = NullOK(ItemRow("var_id"))
            End Function

            ' An open invoice that is kept as it is keeps its old lines and payments too.
            Public Sub dt_detail_deleted(ByVal r As DataRow)
                Context.FundingTable.Rows.Remove(r)
            End Sub

            Public Function IsPaymentOfRow(ByVal r As DataRow) As Boolean
                Return NullOK(r(0)) = NullOK(ItemRow("var_id"))
            End Function

            Public Sub dt_pay_deleted(ByVal r As DataRow)
                Context.DetailTable.Rows.Remove(r)
            End Sub
        End Class

        ''' <summary>
        ''' Writes the lines to the temporary stock table that the negative-stock check reads
        ''' (line, item, location, unit, quantity with FOC).
        ''' </summary>
        Friend Class RowSaveContext
            Public Context As PosInvoiceImportContext
            Public Sequence As Integer

            Public Sub cjo(ByVal r1 As DataRow)
                Context.ParentForm._dataSet.Tables(3).Rows.Add(Sequence, r1("Item ID"), r1("Location ID"), r1("Uom ID"), ToDouble(ToDouble(r1("Quantity"), Context.QuantityDecimals) + ToDouble(r1("FOC"), Context.QuantityDecimals), Context.QuantityDecimals))
                Sequence += 1
            End Sub
        End Class

        Partial Friend Class EntryData
            Partial Friend Class EntryCalculator

                ''' <summary>
                ''' Adds one SHEET2 line to the invoice lines. Its SCT, VAT (on the line plus its
                ''' SCT) and service charge are its share of the invoice's; the last line that
                ''' carries each takes what is left, and the home-currency amounts are taken off
                ''' the invoice's so the rest can be put on a line afterwards.
                ''' </summary>
                Public Sub cjl(ByVal r1 As DataRow)
                    Dim Dec As Integer = CInt(Context.AmountPrecision)
                    Dim Fun As Integer = CInt(Context.ConversionPrecision)
                    Dim Grand As Double = ToDouble(r1("Grand Total"), Dec)
                    Dim Price, LineSub, DisPer, DisDol, SctPer, SctDol, VatPer, VatDol, SvcPer, SvcDol As Double
                    If Grand <> 0 Then
                        Price = ToDouble(r1("Price"), Context.PriceLevel)
                        LineSub = ToDouble(r1("Sub Total"), Dec)
                        DisPer = ToDouble(r1("Discount %"), P_DEC_PER_SYS)
                        DisDol = ToDouble(r1("Discount $"), Dec)
                        If ToBoolean(r1("SCT (0 OR 1)")) Then
                            If r1 Is LastFundRow Then
                                SctDol = SctSubTotal : SctPer = ToDouble(SctDol * 100 / Grand, P_DEC_PER_SYS)
                            Else
                                SctPer = SctRate : SctDol = ToDouble(SctPer / 100 * Grand, Dec) : SctSubTotal = ToDouble(SctSubTotal - SctDol, Dec)
                            End If
                        End If
                        If ToBoolean(r1("VAT (0 OR 1)")) Then
                            If r1 Is LastAccountRow Then
                                VatDol = VatSubTotal : VatPer = ToDouble(VatDol * 100 / (Grand + SctDol), P_DEC_PER_SYS)
                            Else
                                VatPer = VatRate : VatDol = ToDouble(VatPer / 100 * (Grand + SctDol), Dec) : VatSubTotal = ToDouble(VatSubTotal - VatDol, Dec)
                            End If
                        End If
                        If ToBoolean(r1("SVC (0 OR 1)")) Then
                            If r1 Is MatchingRows.LastOrDefault(Function(x) ToDouble(x("Grand Total"), Dec) <> 0 AndAlso ToBoolean(x("SVC (0 OR 1)"))) Then
                                SvcDol = ServiceSubTotal : SvcPer = ToDouble(SvcDol * 100 / Grand, P_DEC_PER_SYS)
                            Else
                                SvcPer = ServiceRate : SvcDol = ToDouble(SvcPer / 100 * Grand, Dec) : ServiceSubTotal = ToDouble(ServiceSubTotal - SvcDol, Dec)
                            End If
                        End If
                    End If
                    Dim FunSub As Double = ToDouble(LineSub * ExchangeRate, Fun)
                    Dim FunDis As Double = ToDouble(DisDol * ExchangeRate, Fun)
                    Dim FunVat As Double = ToDouble(VatDol * ExchangeRate, Fun)
                    Dim FunSct As Double = ToDouble(SctDol * ExchangeRate, Fun)
                    Dim FunSvc As Double = ToDouble(SvcDol * ExchangeRate, Fun)
                    FundDollars = ToDouble(FundDollars - FunDis, Fun)
                    RemainingVat = ToDouble(RemainingVat - FunVat, Fun)
                    RemainingSct = ToDouble(RemainingSct - FunSct, Fun)
                    RemainingServiceValue = ToDouble(RemainingServiceValue - FunSvc, Fun)
                    Dim Line As DataRow = Context.FundingTable.NewRow()
                    SetColumns(Line, "var_id", r1("Entry No"), "int_line", LineNumber, "var_itemid", r1("Item ID"), "var_desc", r1("Description"),
                               "var_locid", r1("Location ID"), "var_uomid", r1("Uom ID"), "dou_qty", ToDouble(r1("Quantity"), Context.QuantityDecimals),
                               "dou_price", Price, "dou_sub", LineSub, "dou_disper", DisPer, "dou_disdol", DisDol, "dou_taxper", VatPer, "dou_taxdol", VatDol,
                               "dou_taxper1", SctPer, "dou_taxdol1", SctDol, "dou_svcper", SvcPer, "dou_svcdol", SvcDol, "dou_net", Grand,
                               "dou_foc", ToDouble(r1("FOC"), Context.QuantityDecimals), "tin_vat", ToBoolean(r1("VAT (0 OR 1)")), "tin_sct", ToBoolean(r1("SCT (0 OR 1)")),
                               "tin_svc", ToBoolean(r1("SVC (0 OR 1)")), "dou_funsub", FunSub, "dou_fundisdol", FunDis, "dou_funtaxdol", FunVat,
                               "dou_funtaxdol1", FunSct, "dou_funsvcdol", FunSvc, "dou_funnet", ToDouble(FunSub - FunDis, Fun))
                    Context.FundingTable.Rows.Add(Line)
                    LineNumber += 1
                End Sub
            End Class
        End Class

        ''' <summary>One SHEET3 payment line and its method.</summary>
        Friend Class MethodLineContext
            Public Owner As EntryData.EntryCalculator
            Public VarId As String

            Public Function IsSameMethod(ByVal r As DataRow) As Boolean
                Return NullOK(r(0)) = VarId
            End Function
        End Class
    End Class

End Class
