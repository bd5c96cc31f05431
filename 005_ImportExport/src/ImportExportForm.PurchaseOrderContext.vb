Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Purchase order import (AP_PO): SHEET1 holds the orders, SHEET2 their lines. Ds is the
    ''' lookup set of DORVOLIO_PRO_IMP_EXP_1: 0 orders (id, status), 1 vendors, 2 classes,
    ''' 4 locations, 5 items, 6 item units, 7 currencies, 8 decimal places, 9 terms.
    ''' </summary>
    Partial Friend Class PurchaseOrderImportContext
        Public Owner As SYS_IE
        Public Ds As DataSet
        Public DtMaster, DtDetail, DtSheet1, DtSheet2, DtSysGenerate, OrderLines As DataTable
        Public OneDecimal As Object
        Public IntQty, IntUnitCost, IntUnitPrice As Integer
        Public IntAmt, IntTotalAmt As Double
        Public AmountDecimals As Integer
        Public AllowedTypes As String()
        Public Max, Progress As Integer

        Public ReadOnly Property Form As SYS_IE
            Get
                Return Owner
            End Get
        End Property

        ''' <summary>The order lines being built; they are the detail table the adapter saves.</summary>
        Public ReadOnly Property ImportLines As DataTable
            Get
                Return DtDetail
            End Get
        End Property

        Public ReadOnly Property QuantityDecimals As Integer
            Get
                Return IntQty
            End Get
        End Property

        Public ReadOnly Property BaseAmountDecimals As Integer
            Get
                Return CInt(IntAmt)
            End Get
        End Property

        Public ReadOnly Property CurrentRecord As Integer
            Get
                Return Progress
            End Get
        End Property

        Public ReadOnly Property TotalRecords As Integer
            Get
                Return Max
            End Get
        End Property

        ''' <summary>
        ''' Builds one order from its SHEET1 row and its SHEET2 lines, as AP_PO saves it: the
        ''' lines share the VAT and WHT of the order, and the home-currency rests go to the last
        ''' line that carries each amount. A repeated Entry No adds nothing.
        ''' </summary>
        Public Sub AddOrder(ByVal r As DataRow)
            If DtMaster.Rows.Cast(Of DataRow).Any(Function(m) NullOK(m("var_id")) = NullOK(r("Entry No"))) Then Exit Sub
            Dim Currency As String = Nothing
            AmountDecimals = CInt(IntAmt)
            Dim Vendor As DataRow = Ds.Tables(1).Rows.Find(r("Vendor ID"))
            If Not IsNothing(Vendor) Then
                Currency = NullOK(Vendor("var_cur"))
                Dim CurrencyRow As DataRow = Ds.Tables(7).Rows.Find(Currency)
                If Not IsNothing(CurrencyRow) Then AmountDecimals = CInt(CurrencyRow("int_amt"))
            End If
            Dim Holder As New EntryRowHolder With {.Row = r}
            Dim Totals As New EntryRowHolder.EntryTotalsBuilder With {.RowWrapper = Holder, .Context = Me}
            Totals.RowList = DtSheet2.Rows.Cast(Of DataRow).Where(AddressOf Totals.MatchesEntry).ToList
            ' A rate of zero or below counts as 1, as on AP_PO.
            Totals.ExchangeRate = If(ToDoubleNoRound(r("Exchange Rate")) <= 0, 1, ToDoubleNoRound(r("Exchange Rate")))
            Totals.RowList.ForEach(AddressOf Totals.AccumulateTotals)
            Dim VatRate As Double = ToDouble(r("VAT %"), P_DEC_PER_SYS)
            Dim WhtRate As Double = ToDouble(r("WHT %"), P_DEC_PER_SYS)
            Dim Vat As Double = ToDouble(ToDouble(Totals.VatSubTotal - Totals.VatDiscountTotal, AmountDecimals) * VatRate / 100, AmountDecimals)
            Dim Wht As Double = ToDouble(ToDouble(Totals.WhtSubTotal - Totals.WhtDiscountTotal, AmountDecimals) * WhtRate / 100, AmountDecimals)
            Dim Net As Double = ToDouble(Totals.SubTotalSum - Totals.TotalDiscount + Vat - Wht, AmountDecimals)
            Dim FunSub As Double = ToDouble(Totals.SubTotalSum * Totals.ExchangeRate, BaseAmountDecimals)
            Dim FunDisc As Double = ToDouble(Totals.TotalDiscount * Totals.ExchangeRate, BaseAmountDecimals)
            Dim FunVat As Double = ToDouble(Vat * Totals.ExchangeRate, BaseAmountDecimals)
            Dim FunWht As Double = ToDouble(Wht * Totals.ExchangeRate, BaseAmountDecimals)
            Totals.GroupDiscountAmount = Vat : Totals.GroupDiscountPercent = VatRate
            Totals.GroupWhtDiscountAmount = Wht : Totals.GroupWhtDiscountPercent = WhtRate
            Totals.GroupFirstRow = Totals.RowList.Where(AddressOf IsPrimaryLine).LastOrDefault
            Totals.GroupWhtFirstRow = Totals.RowList.Where(AddressOf IsWhtTaxedLine).LastOrDefault
            Totals.NetDiscountTotal = FunDisc : Totals.NetVatDiscount = FunVat : Totals.NetWhtDiscount = FunWht
            Totals.RowNumber = 1
            Totals.RowList.ForEach(AddressOf Totals.AddOutputRow)
            Dim Lines As List(Of DataRow) = DtDetail.Rows.Cast(Of DataRow).Where(Function(d) NullOK(d(0)) = NullOK(r("Entry No"))).ToList
            AddRest(Lines.Where(AddressOf IsDiscountAccountRow).LastOrDefault, "dou_fundisdol", Totals.NetDiscountTotal)
            AddRest(Lines.Where(AddressOf IsVatAccountRow).LastOrDefault, "dou_funtaxdol", Totals.NetVatDiscount)
            AddRest(Lines.Where(AddressOf IsSctAccountRow).LastOrDefault, "dou_funtaxdol1", Totals.NetWhtDiscount)

            Dim Header As DataRow = DtMaster.NewRow()
            SetColumns(Header, "var_id", r("Entry No"), "var_type", r("Type"), "var_venid", r("Vendor ID"), "var_claid", NullOK(r("Class ID")),
                       "var_term", NullOK(r("Term")), "var_ref", NullOK(r("Reference")), "var_desc", NullOK(r("Remark")), "var_status", "Open",
                       "var_create", UID, "dat_create", Now, "dat_date", CDate(r("Date (dd-MMM-YYYY)")), "dat_due", CDate(r("Due Date (dd-MMM-YYYY)")),
                       "dou_sub", Totals.SubTotalSum, "dou_disper", ToDouble(r("Discount %"), P_DEC_PER_SYS), "dou_disdol", Totals.TotalDiscount,
                       "dou_taxper", VatRate, "dou_taxdol", Vat, "dou_taxper1", WhtRate, "dou_taxdol1", Wht, "dou_net", Net,
                       "var_cur", Currency, "dou_rate", Totals.ExchangeRate, "dou_rate1", ShownRate(Currency, Totals.ExchangeRate), "dou_funsub", FunSub, "dou_fundisdol", FunDisc,
                       "dou_funtaxdol", FunVat, "dou_funtaxdol1", FunWht, "dou_funnet", ToDouble(Net * Totals.ExchangeRate, BaseAmountDecimals))
            DtMaster.Rows.Add(Header)
        End Sub

        Private Sub AddRest(ByVal Line As DataRow, ByVal Column As String, ByVal Rest As Double)
            If Rest = 0 OrElse IsNothing(Line) Then Exit Sub
            Line(Column) = ToDouble(ToDouble(Line(Column), BaseAmountDecimals) + Rest, BaseAmountDecimals)
            If Column = "dou_fundisdol" Then Line("dou_funnet") = ToDouble(ToDouble(Line("dou_funsub"), BaseAmountDecimals) - ToDouble(Line("dou_fundisdol"), BaseAmountDecimals), BaseAmountDecimals)
        End Sub

        ' The entry exists but is no longer open.
        Public Function IsEntryNotOpen(ByVal r As DataRow) As Boolean
            Return Ds.Tables(0).Rows.Cast(Of DataRow).Any(Function(o) NullOK(o(0)) = NullOK(r("Entry No"))) And IsNothing(Ds.Tables(0).Rows.Find({r("Entry No"), "Open"}))
        End Function

        Public Function IsTypeUnknown(ByVal r As DataRow) As Boolean
            Return Not AllowedTypes.Contains(NullOK(r("Type")))
        End Function

        Public Function IsVendorMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(Ds.Tables(1).Rows.Find(r("Vendor ID")))
        End Function

        ' A blank term is allowed.
        Public Function IsTermMissing(ByVal r As DataRow) As Boolean
            Return NullOK(r("Term")) <> "" AndAlso IsNothing(Ds.Tables(9).Rows.Find(r("Term")))
        End Function

        Public Function IsClassMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(Ds.Tables(2).Rows.Find(r("Class ID")))
        End Function

        Public Function IsLocationMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(Ds.Tables(4).Rows.Find(r("Location ID")))
        End Function

        Public Function IsItemMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(Ds.Tables(5).Rows.Find(r("Item ID")))
        End Function

        Public Function IsItemUomMissing(ByVal r As DataRow) As Boolean
            Return IsNothing(Ds.Tables(6).Rows.Find({r("Item ID"), r("Uom ID")}))
        End Function

        ''' <summary>
        ''' The lines of every saved order are replaced, so each line left in DtDetail is inserted.
        ''' </summary>
        Public Sub MarkLineAdded(ByVal r As DataRow)
            r.SetAdded()
        End Sub

        Public Sub StartMasterProgress()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = Max
        End Sub

        Public Sub StartDetailProgress()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = Max
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " lines"
        End Sub

        Public Sub FinishImport()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & DtMaster.Rows.Count & " of " & DtMaster.Rows.Count & " records"
            Form.PercentLabel.Text = "100 %"
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
        End Sub

        Partial Friend Class LineChecks
            Public Context As PurchaseOrderImportContext
            Public Str As String
            Public Message As String

            ''' <summary>
            ''' An order that already exists must not get less quantity or FOC on a line than has
            ''' been received on it. The first such line stops the import; Str then holds why.
            ''' </summary>
            Public Sub CheckRow(ByVal r As DataRow)
                If Str <> "" Then Exit Sub
                Context.OrderLines = GetTable("dorvolio_ap_po_det", "var_id, int_poline, var_itemid, var_locid, var_uomid, dou_orderqty, dou_orderfoc", Nothing, {"var_id", "=", r("Entry No")}, Nothing, Nothing)
                With Context.OrderLines
                    .PrimaryKey = {.Columns(0), .Columns(1), .Columns(2), .Columns(3), .Columns(4)}
                End With
                Dim Validator As New OrderLineValidator With {.ExistingRow = r, .Parent = Me}
                Dim Lines As List(Of DataRow) = Context.DtSheet2.Rows.Cast(Of DataRow).Where(AddressOf Validator.HasDuplicateLine).ToList
                Dim Failed As DataRow = Lines.FirstOrDefault(AddressOf Validator.CheckOrderQuantity)
                If IsNothing(Failed) Then Failed = Lines.FirstOrDefault(AddressOf Validator.CheckFocQuantity)
                If Not IsNothing(Failed) Then
                    MsgBox(Message & vbCrLf & "Record Number: " & Context.DtSheet2.Rows.IndexOf(Failed) + 2, vbExclamation, AppMsg)
                    Str = Message
                    Context.Owner.EndProcess()
                End If
            End Sub
        End Class

        Partial Friend Class RowImportState
            Public Sub New()
            End Sub

            Public Sub New(ByVal other As RowImportState)
                If other IsNot Nothing Then
                    VariantRow = other.VariantRow
                    ImportContext = other.ImportContext
                End If
            End Sub
        End Class
    End Class

    ' Each progress callback gets its own copy, made from the previous one.
    Partial Friend Class PurchaseInvoiceImportContext
        Partial Friend Class ProgressReporter
            Public Sub New()
            End Sub

            Public Sub New(ByVal other As ProgressReporter)
                If other IsNot Nothing Then
                    CurrentVariant = other.CurrentVariant
                    Context = other.Context
                End If
            End Sub
        End Class
    End Class

    Partial Friend Class DebitNoteImportContext
        Partial Friend Class ProgressRowState
            Public Sub New()
            End Sub

            Public Sub New(ByVal other As ProgressRowState)
                If other IsNot Nothing Then
                    Row = other.Row
                    Owner = other.Owner
                End If
            End Sub
        End Class
    End Class

    Partial Friend Class CreditNoteImportContext
        Partial Friend Class ImportRow
            Public Sub New()
            End Sub

            Public Sub New(ByVal other As ImportRow)
                If other IsNot Nothing Then
                    VariableRow = other.VariableRow
                    Importer = other.Importer
                End If
            End Sub
        End Class
    End Class

    Partial Friend Class EntryImporter
        Partial Friend Class RowImporter
            Public Sub New()
            End Sub

            Public Sub New(ByVal other As RowImporter)
                If other IsNot Nothing Then
                    TargetRow = other.TargetRow
                    Job = other.Job
                End If
            End Sub
        End Class
    End Class

    Partial Friend Class EntryFilters
        Partial Class ProgressUpdater
            Public Sub New()
            End Sub

            Public Sub New(ByVal other As ProgressUpdater)
                If other IsNot Nothing Then
                    Target = other.Target
                    Owner = other.Owner
                End If
            End Sub
        End Class
    End Class

End Class
