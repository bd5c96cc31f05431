' Helper classes for importing purchase order lines from rows with column names such as "Entry
' No", "Item ID" and "Sub Total". The validators look up an existing order line by a five-column
' key and reject imports whose ordered quantity or FOC is below what that line already holds. The
' totals builder sums amounts per entry, then writes one ImportLines row per source row, sharing a
' group VAT or WHT discount across rows and converting amounts by an exchange rate. All state
' lives in public fields that callers set before calling: the context supplies tables and decimal
' precisions, and the builder carries running totals, the remaining group discounts and the line
' counter from one call to the next. RowImportState refreshes the form's progress display and
' removes ImportLines rows.
Imports CustomClass

Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class PurchaseOrderImportContext
        Partial Friend Class LineChecks
            Partial Friend Class OrderLineValidator
                ''' <summary>
                ''' Both fields must be set before any method runs. Parent.Context supplies
                ''' OrderLines and QuantityDecimals, and Parent.Message receives the rejection text.
                ''' </summary>
                Public ExistingRow As DataRow
                Public Parent As LineChecks

                ''' <summary>
                ''' True only when r1 has the same Entry No as ExistingRow, ignoring case, and
                ''' OrderLines holds a row for r1's key. Because `And` does not short-circuit, the
                ''' Find runs even when the entry numbers differ. Find needs OrderLines' primary key
                ''' to be these five columns in this order.
                ''' </summary>
                Public Function HasDuplicateLine(ByVal r1 As DataRow) As Boolean
                    Return CustomModule.NullOK(r1("Entry No")).ToLower = CustomModule.NullOK(ExistingRow("Entry No")).ToLower And Not IsNothing(Parent.Context.OrderLines.Rows.Find({r1("Entry No"), r1("PO Line No"), r1("Item ID"), r1("Location ID"), r1("Uom ID")}))
                End Function

                ''' <summary>
                ''' Finds the order line by the same five-column key and reads it without a Nothing
                ''' check, so the key must match an existing line. Both values are rounded to
                ''' QuantityDecimals before comparing. For example, stored 10 and incoming 8 sets
                ''' Message and returns True. Equal values return False.
                ''' </summary>
                Public Function CheckOrderQuantity(ByVal r1 As DataRow) As Boolean
                    Dim orderLine As DataRow = Parent.Context.OrderLines.Rows.Find({r1("Entry No"), r1("PO Line No"), r1("Item ID"), r1("Location ID"), r1("Uom ID")})

                    If CustomModule.ToDouble(orderLine.Item("dou_orderqty"), Parent.Context.QuantityDecimals) > CustomModule.ToDouble(r1("Quantity"), Parent.Context.QuantityDecimals) Then
                        Parent.Message = "The quantity order cannot less than quantity recieved." & vbNewLine & _
                        "- Quantity Received : " & CustomModule.ToDouble(orderLine.Item("dou_orderqty"), Parent.Context.QuantityDecimals) & " " & r1("Uom ID") & vbNewLine & _
                        "- Quantity Order : " & CustomModule.ToDouble(r1("Quantity"), Parent.Context.QuantityDecimals) & " " & r1("Uom ID") & vbNewLine & "Operation not allowed!"
                        Return True
                    End If

                    Return False
                End Function

                ''' <summary>
                ''' Same check as CheckOrderQuantity, but it compares the stored dou_orderfoc with
                ''' the incoming FOC column and writes an FOC-specific message.
                ''' </summary>
                Public Function CheckFocQuantity(ByVal r1 As DataRow) As Boolean
                    Dim orderLine As DataRow = Parent.Context.OrderLines.Rows.Find({r1("Entry No"), r1("PO Line No"), r1("Item ID"), r1("Location ID"), r1("Uom ID")})
                    If CustomModule.ToDouble(orderLine.Item("dou_orderfoc"), Parent.Context.QuantityDecimals) > CustomModule.ToDouble(r1("FOC"), Parent.Context.QuantityDecimals) Then
                        Parent.Message = "The foc order cannot less than foc recieved." & vbNewLine & _
                        "- FOC Received : " & CustomModule.ToDouble(orderLine.Item("dou_orderfoc"), Parent.Context.QuantityDecimals) & " " & r1("Uom ID") & vbNewLine & _
                        "- FOC Order : " & CustomModule.ToDouble(r1("FOC"), Parent.Context.QuantityDecimals) & " " & r1("Uom ID") & vbNewLine & "Operation not allowed!"
                        Return True
                    End If

                    Return False
                End Function
            End Class
        End Class

        ''' <summary>
        ''' Row is the entry's header row. The builder reads its Entry No for matching and its Type
        ''' for every output line.
        ''' </summary>
        Friend Class EntryRowHolder
            Public Row As DataRow

            ''' <summary>
            ''' Per-entry working state. AccumulateTotals and AddOutputRow both update these fields,
            ''' so one instance should serve one entry.
            ''' </summary>
            Friend Class EntryTotalsBuilder
                ''' <summary>
                ''' These three totals are only ever decreased, by each non-zero row's base
                ''' discount. Their starting values come from the caller.
                ''' </summary>
                Public NetDiscountTotal As Double
                Public NetVatDiscount As Double
                Public NetWhtDiscount As Double
                ''' <summary>
                ''' Rows are identified by their position in this list: IndexOf decides whether a
                ''' row is GroupFirstRow.
                ''' </summary>
                Public RowList As List(Of DataRow)
                ''' <summary>
                ''' Written to int_line, then incremented after each added row, so lines are
                ''' numbered in call order.
                ''' </summary>
                Public RowNumber As Integer
                Public ExchangeRate As Double
                ''' <summary>
                ''' The row that receives whatever VAT group discount remains. GroupWhtFirstRow
                ''' plays the same role for WHT.
                ''' </summary>
                Public GroupFirstRow As DataRow
                Public GroupWhtFirstRow As DataRow
                Public TotalDiscount As Double
                Public VatDiscountTotal As Double
                Public WhtDiscountTotal As Double
                Public SubTotalSum As Double
                Public VatSubTotal As Double
                Public WhtSubTotal As Double
                ''' <summary>
                ''' Remaining VAT group discount. Each non-first VAT row subtracts its share from
                ''' it.
                ''' </summary>
                Public GroupDiscountAmount As Double
                Public GroupDiscountPercent As Double
                Public GroupWhtDiscountAmount As Double
                Public GroupWhtDiscountPercent As Double
                Public RowWrapper As EntryRowHolder
                Public Context As PurchaseOrderImportContext

                ''' <summary>
                ''' Exact, case-sensitive comparison of Entry No after NullOK. The validator's
                ''' check, by contrast, lowercases both sides.
                ''' </summary>
                Public Function MatchesEntry(ByVal r1 As DataRow) As Boolean
                    Return CustomModule.NullOK(r1("Entry No")) = CustomModule.NullOK(RowWrapper.Row("Entry No"))
                End Function

                ''' <summary>
                ''' Every addition is re-rounded to AmountDecimals. Example: rows with Sub Total 100
                ''' (VAT 1, WHT 0) and 50 (VAT 0, WHT 1) give SubTotalSum 150, VatSubTotal 100 and
                ''' WhtSubTotal 50. Discount $ is summed the same way.
                ''' </summary>
                Public Sub AccumulateTotals(ByVal r1 As DataRow)
                    SubTotalSum = CustomModule.ToDouble(SubTotalSum + CustomModule.ToDouble(r1("Sub Total"), Context.AmountDecimals), Context.AmountDecimals)
                    TotalDiscount = CustomModule.ToDouble(TotalDiscount + CustomModule.ToDouble(r1("Discount $"), Context.AmountDecimals), Context.AmountDecimals)

                    Dim flag As Boolean = CustomModule.ToBoolean(r1("VAT (0 OR 1)"))
                    If flag Then
                        VatSubTotal = CustomModule.ToDouble(VatSubTotal + CustomModule.ToDouble(r1("Sub Total"), Context.AmountDecimals), Context.AmountDecimals)
                        VatDiscountTotal = CustomModule.ToDouble(VatDiscountTotal + CustomModule.ToDouble(r1("Discount $"), Context.AmountDecimals), Context.AmountDecimals)
                    End If

                    flag = CustomModule.ToBoolean(r1("WHT (0 OR 1)"))
                    If flag Then
                        WhtSubTotal = CustomModule.ToDouble(WhtSubTotal + CustomModule.ToDouble(r1("Sub Total"), Context.AmountDecimals), Context.AmountDecimals)
                        WhtDiscountTotal = CustomModule.ToDouble(WhtDiscountTotal + CustomModule.ToDouble(r1("Discount $"), Context.AmountDecimals), Context.AmountDecimals)
                    End If
                End Sub

                Public Sub AddOutputRow(ByVal r1 As DataRow)
                    Dim baseCost As Double
                    Dim baseSubTotal As Double
                    Dim baseDiscount As Double
                    Dim baseVatDiscount As Double
                    Dim baseWhtDiscount As Double
                    Dim cost, subTotal, discountPercent, discountAmount, vatDiscountPercent, vatDiscountAmount, whtDiscountPercent, whtDiscountAmount As Double

                    Dim grandTotal As Double = CustomModule.ToDouble(r1("Grand Total"), Context.AmountDecimals)
                    ' A zero grand total still produces an output line, with quantity and FOC kept
                    ' but every amount set to 0. The net totals are left unchanged.
                    If grandTotal = 0 Then
                        cost = 0
                        subTotal = 0
                        discountPercent = 0
                        discountAmount = 0
                        vatDiscountPercent = 0
                        vatDiscountAmount = 0
                        whtDiscountPercent = 0
                        whtDiscountAmount = 0
                    Else
                        cost = CustomModule.ToDouble(r1("Cost"), Context.AmountDecimals)
                        subTotal = CustomModule.ToDouble(r1("Sub Total"), Context.AmountDecimals)
                        discountPercent = CustomModule.ToDouble(r1("Discount %"), CustomModule.P_DEC_PER_SYS)
                        discountAmount = CustomModule.ToDouble(r1("Discount $"), Context.AmountDecimals)

                        ' Non-first VAT rows take GroupDiscountPercent of their own grand total.
                        ' The first row takes whatever amount is left when it is processed, with
                        ' its percent recomputed from that. Example: 10 to share at 3.33 %, with
                        ' each row totalling 100. Two other rows take 3.33 each, leaving 3.34 for
                        ' the first row, at 3.34 %. This only absorbs the rounding if the first
                        ' row is processed last.
                        If Not IsNothing(GroupFirstRow) And CustomModule.ToBoolean(r1("VAT (0 OR 1)")) Then
                            If RowList.IndexOf(r1) = RowList.IndexOf(GroupFirstRow) Then
                                vatDiscountPercent = CustomModule.ToDouble(GroupDiscountAmount * 100 / grandTotal, CustomModule.P_DEC_PER_SYS)
                                vatDiscountAmount = GroupDiscountAmount
                            Else
                                vatDiscountPercent = GroupDiscountPercent
                                vatDiscountAmount = CustomModule.ToDouble((vatDiscountPercent / 100) * grandTotal, Context.AmountDecimals)
                                GroupDiscountAmount = CustomModule.ToDouble(GroupDiscountAmount - vatDiscountAmount, Context.AmountDecimals)
                            End If
                        Else
                            vatDiscountPercent = 0
                            vatDiscountAmount = 0
                        End If

                        ' The WHT discount is shared the same way, using GroupWhtFirstRow,
                        ' GroupWhtDiscountPercent and GroupWhtDiscountAmount.
                        If Not IsNothing(GroupWhtFirstRow) And CustomModule.ToBoolean(r1("WHT (0 OR 1)")) Then
                            If RowList.IndexOf(r1) = RowList.IndexOf(GroupWhtFirstRow) Then
                                whtDiscountPercent = CustomModule.ToDouble(GroupWhtDiscountAmount * 100 / grandTotal, CustomModule.P_DEC_PER_SYS)
                                whtDiscountAmount = GroupWhtDiscountAmount
                            Else
                                whtDiscountPercent = GroupWhtDiscountPercent
                                whtDiscountAmount = CustomModule.ToDouble((whtDiscountPercent / 100) * grandTotal, Context.AmountDecimals)
                                GroupWhtDiscountAmount = CustomModule.ToDouble(GroupWhtDiscountAmount - whtDiscountAmount, Context.AmountDecimals)
                            End If
                        Else
                            whtDiscountPercent = 0
                            whtDiscountAmount = 0
                        End If

                        ' Each base amount is the transaction amount times ExchangeRate, rounded
                        ' to BaseAmountDecimals. For example, a cost of 12.5 at rate 4 gives 50.
                        baseCost = CustomModule.ToDouble(cost * ExchangeRate, Context.BaseAmountDecimals)
                        baseSubTotal = CustomModule.ToDouble(subTotal * ExchangeRate, Context.BaseAmountDecimals)
                        baseDiscount = CustomModule.ToDouble(discountAmount * ExchangeRate, Context.BaseAmountDecimals)
                        baseVatDiscount = CustomModule.ToDouble(vatDiscountAmount * ExchangeRate, Context.BaseAmountDecimals)
                        baseWhtDiscount = CustomModule.ToDouble(whtDiscountAmount * ExchangeRate, Context.BaseAmountDecimals)

                        ' The base discounts just computed are subtracted from the running net
                        ' totals.
                        NetDiscountTotal = CustomModule.ToDouble(NetDiscountTotal - baseDiscount, Context.BaseAmountDecimals)
                        NetVatDiscount = CustomModule.ToDouble(NetVatDiscount - baseVatDiscount, Context.BaseAmountDecimals)
                        NetWhtDiscount = CustomModule.ToDouble(NetWhtDiscount - baseWhtDiscount, Context.BaseAmountDecimals)

                    End If

                    ' Values go to the ImportLines columns by name. The last value is the base sub
                    ' total less the base discount.
                    Dim Line As DataRow = Context.ImportLines.NewRow()
                    ' dou_net keeps the grand total in transaction currency, while dou_funnet is
                    ' built from the rounded base figures rather than grandTotal times the rate.
                    ' dou_orderqty and dou_orderfoc start at 0, and the PO line number is rounded
                    ' to 0 decimals.
                    SetColumns(Line, "var_id", r1("Entry No"), "var_type", RowWrapper.Row("Type"), "int_line", RowNumber, "var_itemid", r1("Item ID"), "txt_desc", r1("Description"), "var_locid", r1("Location ID"), "var_claid", r1("Class ID"), "var_uomid", r1("Uom ID"), "dou_qty", CustomModule.ToDouble(r1("Quantity"), Context.QuantityDecimals), "dou_cost", cost, "dou_amt", subTotal, "dou_disper", discountPercent, "dou_disdol", discountAmount, "dou_taxper", vatDiscountPercent, "dou_taxdol", vatDiscountAmount, "dou_taxper1", whtDiscountPercent, "dou_taxdol1", whtDiscountAmount, "dou_net", grandTotal, "dou_foc", CustomModule.ToDouble(r1("FOC"), Context.QuantityDecimals), "tin_vat", CustomModule.ToBoolean(r1("VAT (0 OR 1)")), "tin_wht", CustomModule.ToBoolean(r1("WHT (0 OR 1)")), "dou_orderqty", 0, "dou_orderfoc", 0, "int_poline", CustomModule.ToDouble(r1("PO Line No"), 0), "dou_funcost", baseCost, "dou_funsub", baseSubTotal, "dou_fundisdol", baseDiscount, "dou_funtaxdol", baseVatDiscount, "dou_funtaxdol1", baseWhtDiscount, "dou_funnet", CustomModule.ToDouble(baseSubTotal - baseDiscount, Context.BaseAmountDecimals))
                    Context.ImportLines.Rows.Add(Line)
                    RowNumber += 1
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' Links an output row to a source row by comparing the output's var_id with the source's
        ''' Entry No, exactly.
        ''' </summary>
        Friend Class VariantKeyMatcher
            Public ReferenceRow As DataRow

            Public Function MatchesVariantId(ByVal r1 As DataRow) As Boolean
                Return CustomModule.NullOK(r1("var_id")) = CustomModule.NullOK(ReferenceRow("Entry No"))
            End Function
        End Class

        ''' <summary>
        ''' Matches rows of the same entry whose Type is exactly "Purchase Inventory".
        ''' </summary>
        Friend Class PurchaseInventoryMatcher
            Public PurchaseRow As DataRow

            Public Function MatchesPurchaseInventory(ByVal r1 As DataRow) As Boolean
                Return CustomModule.NullOK(r1("Entry No")) = CustomModule.NullOK(PurchaseRow("Entry No")) And CustomModule.NullOK(r1("Type")) = "Purchase Inventory"
            End Function
        End Class

        ''' <summary>
        ''' Same rule as PurchaseInventoryMatcher, against InventoryRow.
        ''' </summary>
        Friend Class InventoryEntryMatcher
            Public InventoryRow As DataRow

            Public Function MatchesInventoryEntry(ByVal r1 As DataRow) As Boolean
                Return CustomModule.NullOK(r1("Entry No")) = CustomModule.NullOK(InventoryRow("Entry No")) And CustomModule.NullOK(r1("Type")) = "Purchase Inventory"
            End Function
        End Class

        ''' <summary>
        ''' Same rule again, against PurchaseLineRow.
        ''' </summary>
        Friend Class PurchaseLineMatcher
            Public PurchaseLineRow As DataRow

            Public Function MatchesPurchaseLine(ByVal r1 As DataRow) As Boolean
                Return CustomModule.NullOK(r1("Entry No")) = CustomModule.NullOK(PurchaseLineRow("Entry No")) And CustomModule.NullOK(r1("Type")) = "Purchase Inventory"
            End Function
        End Class

        Friend Class RowImportState
            Public VariantRow As DataRow
            Public ImportContext As PurchaseOrderImportContext

            ''' <summary>
            ''' Counts CurrentRecord - 1 as the records done. Example: CurrentRecord 6 of 20 shows
            ''' "5 of 20" and "25 %". The percentage is formatted to at most two decimals. The
            ''' indicator advances by one on each call.
            ''' </summary>
            Public Sub UpdateProgress()

                ImportContext.Form.lblLoading.Text = "Now importing " & ImportContext.Form.ProgressValue & " " & (ImportContext.CurrentRecord - 1).ToString & " of " & ImportContext.TotalRecords.ToString & " records"
                ImportContext.Form.PercentLabel.Text = ((((ImportContext.CurrentRecord - 1) * 100) / ImportContext.TotalRecords)).ToString("0.##") & " %"

                ImportContext.Form.ProgressIndicator.Value += 1

            End Sub

            ''' <summary>
            ''' Case-insensitive var_id comparison against VariantRow. IsVariantMatch and
            ''' IsVariantEqual apply the identical rule.
            ''' </summary>
            Public Function IsSameVariant(ByVal r1 As DataRow) As Boolean
                Return CustomModule.NullOK(r1("var_id")).ToLower = CustomModule.NullOK(VariantRow("var_id")).ToLower
            End Function

            Public Function IsVariantMatch(ByVal r1 As DataRow) As Boolean
                Return CustomModule.NullOK(r1("var_id")).ToLower = CustomModule.NullOK(VariantRow("var_id")).ToLower
            End Function

            ''' <summary>
            ''' Removes r1 from ImportLines, so r1 must belong to that table.
            ''' </summary>
            Public Sub RemoveRow(ByVal r1 As DataRow)
                ImportContext.ImportLines.Rows.Remove(r1)
            End Sub

            Public Function IsVariantEqual(ByVal r1 As DataRow) As Boolean
                Return CustomModule.NullOK(r1("var_id")).ToLower = CustomModule.NullOK(VariantRow("var_id")).ToLower
            End Function
        End Class
    End Class

    Partial Friend Class PurchaseInvoiceImportContext
        ''' <summary>
        ''' Only fields are declared here. They carry tables, precisions, counters, the currency
        ''' rate row and the owning form between the steps of an invoice import. AmountPrecision and
        ''' FundPrecision are Double, while CostPrecision and RatePrecision are Integer.
        ''' </summary>
        Public SourceTable As DataTable
        Public FundingRows As DataTable
        Public VariantTable As DataTable
        Public ImportedRecords As DataTable
        Public LocationTable As DataTable
        Public ReceiptRows As DataTable
        Public ImportDataSet As DataSet
        Public AmountPrecision As Double
        Public FundPrecision As Double
        Public CostPrecision As Integer
        Public ErrorCount As Integer
        Public RatePrecision As Integer
        Public AllowedTypes() As String
        Public CurrencyRateRow As DataRow
        Public ImportedCount As Integer
        Public CurrentIndex As Integer
        Public LastRow As DataRow
        Public Form As SYS_IE
    End Class

End Class
