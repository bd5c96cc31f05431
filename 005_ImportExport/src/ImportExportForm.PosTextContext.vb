Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Point-of-sale invoices read from text files (AR_IN_POS). LedgerDataSet is the lookup set
    ''' of DORVOLIO_PRO_IMP_EXP_1: 0 invoices (id, status), 1 customers, 4 locations, 5 items,
    ''' 6 item units, 7 currencies, 10 employees, 11 price codes.
    ''' </summary>
    Partial Friend Class ImportContext14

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
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = ImportedCount
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & Part
        End Sub

        Private Sub StepBar()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & (SkippedCount - 1) & " of " & ImportedCount & " records"
            Form.PercentLabel.Text = If(ImportedCount > 0, ((SkippedCount - 1) * 100 / ImportedCount).ToString("0.##"), "0") & " %"
            If Form.ProgressIndicator.Value < Form.ProgressIndicator.Maximum Then Form.ProgressIndicator.Value += 1
        End Sub

        Public Sub comp()
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
            Form.PercentLabel.Text = "100 %"
        End Sub

        ' Lines and payments left in their tables are all inserted: those of a saved invoice
        ' replace its old ones.
        Public Sub InsertDt(ByVal r As DataRow)
            Form.BeginInvoke(New UiCallback(AddressOf StepBar))
            SkippedCount += 1
            r.SetAdded()
        End Sub

        Public Sub InsertFOC(ByVal r As DataRow)
            Form.BeginInvoke(New UiCallback(AddressOf StepBar))
            SkippedCount += 1
            r.SetAdded()
        End Sub

        Public Function IsMissingUom(ByVal r As DataRow) As Boolean
            Return IsNothing(LedgerDataSet.Tables(6).Rows.Find({r("var_itemid"), r("var_uomid")}))
        End Function

        ''' <summary>Finds the customer a header line names.</summary>
        Friend Class LineMatcher
            Public CusName As String

            Public Function CheckCusName(ByVal row As DataRow) As Boolean
                Return NullOK(row(0)).Trim.ToUpper = NullOK(CusName).Trim.ToUpper
            End Function
        End Class

        ''' <summary>One invoice of the save loop; each progress callback gets its own copy.</summary>
        Friend Class RowImportState
            Public Row As DataRow
            Public Context As ImportContext14

            Public Sub New()
            End Sub

            Public Sub New(ByVal other As RowImportState)
                If other IsNot Nothing Then
                    Row = other.Row
                    Context = other.Context
                End If
            End Sub

            Public Sub ReportProgress()
                Context.StepBar()
            End Sub

            Public Function IsDetailOfRow(ByVal r As DataRow) As Boolean
                Return NullOK(r("var_id")) = NullOK(Row("var_id"))
            End Function

            ' An open invoice that is kept as it is keeps its old lines and payments too.
            Public Sub CheckDetail(ByVal r As DataRow)
                Context.DetailTable.Rows.Remove(r)
            End Sub

            Public Function IsPaymentOfRow(ByVal r As DataRow) As Boolean
                Return NullOK(r(0)) = NullOK(Row("var_id"))
            End Function

            Public Sub CheckFOC(ByVal r As DataRow)
                Context.OutputTable.Rows.Remove(r)
            End Sub
        End Class

        ''' <summary>Puts the parsed lines of an invoice back into DetailTable.</summary>
        Friend Class SameAccountRows
            Public Owner As ImportContext14
            Public Row As DataRow

            Public Function IsMatch(ByVal r As DataRow) As Boolean
                Return NullOK(r("var_id")) = NullOK(Row("var_id"))
            End Function

            Public Sub ApplyRow(ByVal r As DataRow)
                Owner.DetailTable.ImportRow(r)
            End Sub
        End Class

        Friend Class DiscountCalculator
            Public Row As DataRow

            Public Function IsLineOfEntry(ByVal r As DataRow) As Boolean
                Return NullOK(r("var_id")) = NullOK(Row("var_id"))
            End Function

            ''' <summary>
            ''' Writes the lines to the temporary stock table that the negative-stock check reads
            ''' (line, item, location, unit, quantity).
            ''' </summary>
            Friend Class LedgerWriter
                Public Owner As ImportContext14
                Public LineNo As Integer

                Public Sub WriteRow(ByVal r As DataRow)
                    Owner.Form._dataSet.Tables(3).Rows.Add(LineNo, r("var_itemid"), r("var_locid"), r("var_uomid"), ToDouble(r("dou_qty"), Owner.RowCount))
                    LineNo += 1
                End Sub
            End Class
        End Class

        ''' <summary>Adds up the discount and tax of an invoice's lines.</summary>
        Friend Class CashDiscountAllocator
            Public Row As DataRow
            Public Owner As ImportContext14

            Public Function IsLineOfEntry(ByVal r As DataRow) As Boolean
                Return NullOK(r("var_id")) = NullOK(Row("var_id"))
            End Function

            Public Sub AddLine(ByVal r As DataRow)
                Owner.TotalDiscount = ToDouble(Owner.TotalDiscount + ToDouble(r("dou_disdol"), CInt(Owner.RoundingDigits)), CInt(Owner.RoundingDigits))
                Owner.TotalTax = ToDouble(Owner.TotalTax + ToDouble(r("dou_taxdol"), CInt(Owner.RoundingDigits)), CInt(Owner.RoundingDigits))
            End Sub
        End Class

        Friend Class OpenOrderChecker
            Public Row As DataRow

            Public Function IsMatch(ByVal r As DataRow) As Boolean
                Return NullOK(r(0)) = NullOK(Row("var_id"))
            End Function
        End Class

        Friend Class LocationChecker
            Public Row As DataRow

            Public Function IsMatch(ByVal r As DataRow) As Boolean
                Return NullOK(r("var_id")) = NullOK(Row("var_id"))
            End Function
        End Class

        Friend Class DetailLocationChecker
            Public Row As DataRow

            Public Function IsMatch(ByVal r As DataRow) As Boolean
                Return NullOK(r("var_id")) = NullOK(Row("var_id"))
            End Function
        End Class

        Friend Class ItemChecker
            Public Row As DataRow

            Public Function IsMatch(ByVal r As DataRow) As Boolean
                Return NullOK(r("var_id")) = NullOK(Row("var_id"))
            End Function
        End Class
    End Class

End Class
