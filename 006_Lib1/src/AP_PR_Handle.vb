' Helper classes for a purchase voucher form, nested in AP_PR. They check grid rows against keyed
' DataTables and turn grid lines into rows of Ds.Tables(0). InventoryPosting and AccountPosting
' both read and change a PostingState through their State field. A row whose index matches
' LastVatRow or LastWhtRow takes whatever VAT or WHT is still left, so that row must be added
' after the other taxed rows. Otherwise it would take the whole starting remainder. The check
' classes return True when a row fails, and the quantity checks also show a message.
Imports CustomClass.CustomModule

Partial Public Class AP_PR
    Inherits Form

#Region "Vouchers"

    Partial Friend Class InventoryRowChecks
        ''' <summary>
        ''' Find throws unless Table has a primary key matching the number of values given. One
        ''' instance therefore serves either the four-column checks or the single-column ones.
        ''' </summary>
        Public Table As DataTable
        ''' <summary>
        ''' Form that supplies the P_DEC_QTY_FUN place count used for both sides of the comparisons
        ''' below.
        ''' </summary>
        Public Owner As AP_PR

        ''' <summary>
        ''' Table must hold a row for this grid line. Otherwise Find returns Nothing and reading
        ''' c("dou_orderqty") throws instead of returning False.
        ''' </summary>
        Public Function QuantityBelowReceived(r As DataGridViewRow) As Boolean
            Dim c As DataRow
            ' The lookup values must follow Table's key order: Line, then cells 0, 3 and 5.
            c = Table.Rows.Find(New Object() {r.Cells("Line").Value, r.Cells(0).Value, r.Cells(3).Value, r.Cells(5).Value})

            ' Fails only when the stored figure is strictly larger than the requested one. For
            ' example, a stored 10 against 8 in cell 6 shows the message and returns True, while
            ' 10 against 10 or 12 returns False.
            If ToDouble(c("dou_orderqty"), Owner.P_DEC_QTY_FUN) > ToDouble(r.Cells(6).Value, Owner.P_DEC_QTY_FUN) Then
                ' Both figures in the message use cell 5's value as their unit label.
                MsgBox("The quantity order cannot less than quantity recieved." & vbCrLf & _
                       "- Quantity Received : " & ToDouble(c("dou_orderqty"), Owner.P_DEC_QTY_FUN) & " " & r.Cells(5).Value & vbCrLf & _
                       "- Quantity Request : " & ToDouble(r.Cells(6).Value, Owner.P_DEC_QTY_FUN) & " " & r.Cells(5).Value & vbCrLf & _
                       "Operation not allowed!", _
                       MsgBoxStyle.Exclamation, AppMsg)
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Same as QuantityBelowReceived, but it compares dou_orderfoc with cell 12 instead of
        ''' dou_orderqty with cell 6. It has the same need for a matching row in Table.
        ''' </summary>
        Public Function FocBelowReceived(ByVal r As DataGridViewRow) As Boolean
            Dim c As DataRow
            c = Table.Rows.Find(New Object() {r.Cells("Line").Value, r.Cells(0).Value, r.Cells(3).Value, r.Cells(5).Value})

            If ToDouble(c("dou_orderfoc"), Owner.P_DEC_QTY_FUN) > ToDouble(r.Cells(12).Value, Owner.P_DEC_QTY_FUN) Then
                MsgBox("The FOC order cannot less than FOC recieved." & vbCrLf & _
                       "- FOC Received : " & ToDouble(c("dou_orderfoc"), Owner.P_DEC_QTY_FUN) & " " & r.Cells(5).Value & vbCrLf & _
                       "- FOC Request : " & ToDouble(r.Cells(12).Value, Owner.P_DEC_QTY_FUN) & " " & r.Cells(5).Value & vbCrLf & _
                       "Operation not allowed!", _
                       MsgBoxStyle.Exclamation, AppMsg)
                Return True
            Else
                Return False
            End If
        End Function
#Region "Lamda"
        ''' <summary>
        ''' Needs Table keyed on the vendor ID alone. A keyed instance used for the four-value
        ''' checks above would throw here.
        ''' </summary>
        Public Function VendorNotFound(r6 As DataGridViewRow) As Boolean
            ' VB And evaluates every operand, so Find runs even on the new row or a blank
            ' vendor. The result is True only for a filled, non-new row whose vendor is absent
            ' from Table.
            Return Not r6.IsNewRow And NullOK(r6.Cells("Vendor ID").Value) <> "" And IsNothing(Table.Rows.Find(r6.Cells("Vendor ID").Value))
        End Function

        ''' <summary>
        ''' Unlike VendorNotFound, this has no blank-value test, so a filled or empty non-new row is
        ''' judged only by whether Find matches cell 0. Because And does not short-circuit, Find
        ''' also runs for the new row.
        ''' </summary>
        Public Function Cell0NotFound(r7 As DataGridViewRow) As Boolean
            Return Not r7.IsNewRow And IsNothing(Table.Rows.Find(r7.Cells(0).Value))
        End Function

        ''' <summary>
        ''' Same single-key lookup as Cell0NotFound, using cell 3.
        ''' </summary>
        Public Function Cell3NotFound(r8 As DataGridViewRow) As Boolean
            Return Not r8.IsNewRow And IsNothing(Table.Rows.Find(r8.Cells(3).Value))
        End Function

        ''' <summary>
        ''' Same single-key lookup as Cell0NotFound, using cell 4.
        ''' </summary>
        Public Function Cell4NotFound(r9 As DataGridViewRow) As Boolean
            Return Not r9.IsNewRow And IsNothing(Table.Rows.Find(r9.Cells(4).Value))
        End Function
#End Region

    End Class

#End Region

    ''' <summary>
    ''' Holds one DataTable and offers the same single-key not-found checks, for vendor ID and cells
    ''' 0 and 2. Table must be keyed on one column before any check runs.
    ''' </summary>
    Friend Class RowLookup
        Public Table As DataTable

        <DebuggerNonUserCode()>
        Public Sub New()
        End Sub

        <DebuggerNonUserCode()>
        Public Sub New(other As RowLookup)
            ' Copies the reference, so both instances search the same DataTable object, and key or
            ' row changes show up in both.
            If other IsNot Nothing Then Me.Table = other.Table
        End Sub

#Region "Lamda"
        ''' <summary>
        ''' Returns True only for a non-new row with a non-blank vendor ID that Find cannot match.
        ''' Find still runs in the other cases because And evaluates both sides.
        ''' </summary>
        Public Function VendorNotFound(ByVal r2 As DataGridViewRow) As Boolean
            Return Not r2.IsNewRow And NullOK(r2.Cells("Vendor ID").Value) <> "" And IsNothing(Table.Rows.Find(r2.Cells("Vendor ID").Value))
        End Function

        ''' <summary>
        ''' True for any non-new row whose cell 0 value has no match in Table. No blank test is
        ''' made.
        ''' </summary>
        Public Function Cell0NotFound(ByVal r4 As DataGridViewRow) As Boolean
            Return Not r4.IsNewRow And IsNothing(Table.Rows.Find(r4.Cells(0).Value))
        End Function

        ''' <summary>
        ''' Same as Cell0NotFound, but looks up cell 2.
        ''' </summary>
        Public Function Cell2NotFound(ByVal r6 As DataGridViewRow) As Boolean
            Return Not r6.IsNewRow And IsNothing(Table.Rows.Find(r6.Cells(2).Value))
        End Function
#End Region
    End Class

    ''' <summary>
    ''' Running totals for one voucher's posting pass. RemainingVat and RemainingWht shrink by each
    ''' non-last taxed row's amount and are then given whole to LastVatRow or LastWhtRow. The *Fun
    ''' remainders shrink by each row's Rate-converted amount.
    ''' </summary>
    Friend Class PostingState
        Public VoucherNo As String
        Public RemainingVat As Double
        Public RemainingWht As Double
        Public LastVatRow As DataGridViewRow
        Public LastWhtRow As DataGridViewRow
        ''' <summary>
        ''' Multiplier applied to each row's cost, amount, discount, VAT and WHT to get the *Fun
        ''' values. For example, an amount of 100.00 at a Rate of 1.5 gives 150.00 before place
        ''' reduction.
        ''' </summary>
        Public Rate As Double
        Public RemainingDiscountFun As Double
        Public RemainingVatFun As Double
        Public RemainingWhtFun As Double
        Public Owner As AP_PR

        <DebuggerNonUserCode()>
        Public Sub New(other As PostingState)
            If other IsNot Nothing Then
                Me.LastWhtRow = other.LastWhtRow
                Me.RemainingWht = other.RemainingWht
                Me.Owner = other.Owner
                Me.RemainingDiscountFun = other.RemainingDiscountFun
                Me.VoucherNo = other.VoucherNo
                Me.RemainingVat = other.RemainingVat
                Me.Rate = other.Rate
                Me.RemainingWhtFun = other.RemainingWhtFun
                Me.LastVatRow = other.LastVatRow
                Me.RemainingVatFun = other.RemainingVatFun
            End If
        End Sub

        <DebuggerNonUserCode()>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds inventory grid lines to Ds.Tables(0). It works out each line's VAT and WHT share
        ''' against the shared State.
        ''' </summary>
        Friend Class InventoryPosting
            ''' <summary>
            ''' A new Line number is LineCounter + 1. It must start at the highest Line already used
            ''' in the grid, or a numbered line can repeat one that exists, which breaks the
            ''' Line-keyed lookups in InventoryRowChecks.
            ''' </summary>
            Public LineCounter As Integer
            Public State As PostingState

            <DebuggerNonUserCode()>
            Public Sub New()
            End Sub

            <DebuggerNonUserCode()>
            Public Sub New(other As InventoryPosting)
                ' Copies only LineCounter, so State stays Nothing until it is set. AddInventoryRow
                ' needs it.
                If other IsNot Nothing Then Me.LineCounter = other.LineCounter
            End Sub

            ''' <summary>
            ''' Needs State and State.Owner set. It reads grid cells 2 to 18 by position plus the
            ''' Line, VAT and WHT columns, so the grid's column order must stay fixed.
            ''' </summary>
            Public Sub AddInventoryRow(r As DataGridViewRow)
                Dim DiscountFun, CostFun, AmountFun, VatFun, WhtFun As Double
                ' With Tax_Bf_Disc the tax base is the gross amount. Otherwise the discount
                ' comes off first, rounded to P_DEC_AMT_FOR places. Example: 100.00 less 5.00 gives a
                ' base of 95.00, so 7% VAT is 6.65.
                Dim TaxBase As Double = If(State.Owner.Tax_Bf_Disc, _
                    ToDouble(r.Cells(8).Value, CInt(State.Owner.P_DEC_AMT_FOR)), _
                    ToDouble(ToDouble(r.Cells(8).Value, CInt(State.Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(State.Owner.P_DEC_AMT_FOR)), CInt(State.Owner.P_DEC_AMT_FOR)))
                Dim VatAmount, VatPercent, WhtAmount, WhtPercent As Double

                ' With a zero base the row gets no tax, and RemainingVat and RemainingWht stay as
                ' they are. The last-row branch below divides by TaxBase, so it is never reached
                ' with zero.
                If TaxBase = 0 Then
                    VatPercent = 0
                    VatAmount = 0
                    WhtPercent = 0
                    WhtAmount = 0
                Else
                    ' A row is taxed only when a last VAT row has been chosen and the row's VAT
                    ' cell is True. Both sides are evaluated even when LastVatRow is Nothing.
                    If Not IsNothing(State.LastVatRow) And r.Cells("VAT").Value = True Then
                        If r.Index = State.LastVatRow.Index Then
                            ' The last VAT row takes exactly what is left and back-computes its
                            ' percent. For example, a starting 10.00 less 3.33 and 3.33 leaves
                            ' 3.34; on a base of 47.70 that is 3.34 × 100 / 47.70, about 7.002%.
                            ' The row amounts then add up to the starting total.
                            VatPercent = ToDouble(State.RemainingVat * 100 / TaxBase, P_DEC_PER_SYS)
                            VatAmount = State.RemainingVat
                        Else
                            ' TXT_HIDE(1) holds the VAT percent as text. A 7 on a base of 95.00
                            ' gives 6.65, which is then taken off RemainingVat.
                            VatPercent = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            VatAmount = ToDouble(VatPercent / 100 * TaxBase, CInt(State.Owner.P_DEC_AMT_FOR))
                            State.RemainingVat = ToDouble(State.RemainingVat - VatAmount, CInt(State.Owner.P_DEC_AMT_FOR))
                        End If
                    Else
                        VatPercent = 0
                        VatAmount = 0
                    End If

                    ' Same split for WHT, using LastWhtRow, the WHT cell and the percent in
                    ' TXT_HIDE(2).
                    If Not IsNothing(State.LastWhtRow) And r.Cells("WHT").Value = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            WhtPercent = ToDouble(State.RemainingWht * 100 / TaxBase, P_DEC_PER_SYS)
                            WhtAmount = State.RemainingWht
                        Else
                            WhtPercent = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            WhtAmount = ToDouble(WhtPercent / 100 * TaxBase, CInt(State.Owner.P_DEC_AMT_FOR))
                            State.RemainingWht = ToDouble(State.RemainingWht - WhtAmount, CInt(State.Owner.P_DEC_AMT_FOR))
                        End If
                    Else
                        WhtPercent = 0
                        WhtAmount = 0
                    End If
                End If

                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LineCounter += 1
                    r.Cells("Line").Value = LineCounter
                End If

                ' Unit cost uses the COST place counts on both sides of the Rate conversion. The
                ' money fields below use the AMT counts.
                CostFun = ToDouble(ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_COST_FUN)
                AmountFun = ToDouble(ToDouble(r.Cells(8).Value, CInt(State.Owner.P_DEC_AMT_FOR)) * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                DiscountFun = ToDouble(ToDouble(r.Cells(10).Value, CInt(State.Owner.P_DEC_AMT_FOR)) * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                VatFun = ToDouble(VatAmount * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                WhtFun = ToDouble(WhtAmount * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                ' Each converted discount, VAT and WHT is taken off the matching *Fun remainder.
                ' Unlike VatAmount and WhtAmount, no row absorbs what is left here.
                State.RemainingDiscountFun = ToDouble(State.RemainingDiscountFun - DiscountFun, CInt(State.Owner.P_DEC_AMT_FUN))
                State.RemainingVatFun = ToDouble(State.RemainingVatFun - VatFun, CInt(State.Owner.P_DEC_AMT_FUN))
                State.RemainingWhtFun = ToDouble(State.RemainingWhtFun - WhtFun, CInt(State.Owner.P_DEC_AMT_FUN))

                ' The values must follow Tables(0)'s column order. r.Index + 1 gives a 1-based
                ' grid position beside the Line number, and the second-to-last value is the
                ' converted net, AmountFun less DiscountFun.
                State.Owner.Ds.Tables(0).Rows.Add(State.VoucherNo, _
                    "Purchase Inventory", _
                    r.Index + 1, _
                    r.Cells(0).Value, _
                    r.Cells(2).Value, _
                    r.Cells(3).Value, _
                    r.Cells(4).Value, _
                    r.Cells(5).Value, _
                    ToDouble(r.Cells(6).Value, State.Owner.P_DEC_QTY_FUN), _
                    ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR), _
                    ToDouble(r.Cells(8).Value, CInt(State.Owner.P_DEC_AMT_FOR)), _
                    ToDouble(r.Cells(9).Value, P_DEC_PER_SYS), _
                    ToDouble(r.Cells(10).Value, CInt(State.Owner.P_DEC_AMT_FOR)), _
                    VatPercent, _
                    VatAmount, _
                    WhtPercent, _
                    WhtAmount, _
                    ToDouble(r.Cells(11).Value, CInt(State.Owner.P_DEC_AMT_FOR)), _
                    ToDouble(r.Cells(12).Value, State.Owner.P_DEC_QTY_FUN), _
                    ToBoolean(r.Cells(13).Value), _
                    ToBoolean(r.Cells(14).Value), _
                    ToDouble(r.Cells(15).Value, State.Owner.P_DEC_QTY_FUN), _
                    ToDouble(r.Cells(16).Value, State.Owner.P_DEC_QTY_FUN), _
                    ToDouble(r.Cells("Line").Value, 2), _
                    CostFun, _
                    AmountFun, _
                    DiscountFun, _
                    VatFun, _
                    WhtFun, _
                    ToDouble(AmountFun - DiscountFun, CInt(State.Owner.P_DEC_AMT_FUN)), _
                    NullOK(r.Cells(18).Value))
            End Sub
        End Class

        ''' <summary>
        ''' Adds GL-account grid lines to the same table as InventoryPosting. It uses the same VAT
        ''' and WHT split, with the amount in cell 4 and the discount in cell 6.
        ''' </summary>
        Friend Class AccountPosting
            Public LineCounter As Integer
            Public State As PostingState

            <DebuggerNonUserCode()>
            Public Sub New()
            End Sub

            <DebuggerNonUserCode()>
            Public Sub New(other As AccountPosting)
                ' Like InventoryPosting's copy constructor, this leaves State unset.
                If other IsNot Nothing Then Me.LineCounter = other.LineCounter
            End Sub

            ''' <summary>
            ''' Needs State and State.Owner set. It reads cells 0 to 11 by position plus the Line,
            ''' VAT and WHT columns.
            ''' </summary>
            Public Sub AddAccountRow(r As DataGridViewRow)
                Dim DiscountFun, AmountFun, VatFun, WhtFun As Double
                ' Example of the base: an amount of 200.00 with a 20.00 discount gives a base of
                ' 180.00 when Tax_Bf_Disc is False, or 200.00 when it is True.
                Dim Amount As Double = ToDouble(r.Cells(4).Value, CInt(State.Owner.P_DEC_AMT_FOR))
                Dim TaxBase As Double = If(State.Owner.Tax_Bf_Disc, _
                    Amount, _
                    ToDouble(Amount - ToDouble(r.Cells(6).Value, CInt(State.Owner.P_DEC_AMT_FOR)), CInt(State.Owner.P_DEC_AMT_FOR)))
                Dim VatAmount, VatPercent, WhtAmount, WhtPercent As Double

                If TaxBase = 0 Then
                    VatPercent = 0
                    VatAmount = 0
                    WhtPercent = 0
                    WhtAmount = 0
                Else
                    ' Same conditions and last-row remainder handling as AddInventoryRow's VAT
                    ' step.
                    If Not IsNothing(State.LastVatRow) And r.Cells("VAT").Value = True Then
                        If r.Index = State.LastVatRow.Index Then
                            VatPercent = ToDouble(State.RemainingVat * 100 / TaxBase, P_DEC_PER_SYS)
                            VatAmount = State.RemainingVat
                        Else
                            VatPercent = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            VatAmount = ToDouble(VatPercent / 100 * TaxBase, CInt(State.Owner.P_DEC_AMT_FOR))
                            State.RemainingVat = ToDouble(State.RemainingVat - VatAmount, CInt(State.Owner.P_DEC_AMT_FOR))
                        End If
                    Else
                        VatPercent = 0
                        VatAmount = 0
                    End If

                    ' Same WHT handling as AddInventoryRow, using TXT_HIDE(2) and RemainingWht.
                    If Not IsNothing(State.LastWhtRow) And r.Cells("WHT").Value = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            WhtPercent = ToDouble(State.RemainingWht * 100 / TaxBase, P_DEC_PER_SYS)
                            WhtAmount = State.RemainingWht
                        Else
                            WhtPercent = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            WhtAmount = ToDouble(WhtPercent / 100 * TaxBase, CInt(State.Owner.P_DEC_AMT_FOR))
                            State.RemainingWht = ToDouble(State.RemainingWht - WhtAmount, CInt(State.Owner.P_DEC_AMT_FOR))
                        End If
                    Else
                        WhtPercent = 0
                        WhtAmount = 0
                    End If
                End If

                ' Numbers unnumbered rows from this instance's own LineCounter, separate from any
                ' InventoryPosting counter.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LineCounter += 1
                    r.Cells("Line").Value = LineCounter
                End If

                ' Here the amount and discount cells are reduced with the AMT_FUN place count
                ' before the Rate is applied. AddInventoryRow uses AMT_FOR for that step.
                AmountFun = ToDouble(ToDouble(r.Cells(4).Value, CInt(State.Owner.P_DEC_AMT_FUN)) * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                DiscountFun = ToDouble(ToDouble(r.Cells(6).Value, CInt(State.Owner.P_DEC_AMT_FUN)) * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                VatFun = ToDouble(VatAmount * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                WhtFun = ToDouble(WhtAmount * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                State.RemainingDiscountFun = ToDouble(State.RemainingDiscountFun - DiscountFun, CInt(State.Owner.P_DEC_AMT_FUN))
                State.RemainingVatFun = ToDouble(State.RemainingVatFun - VatFun, CInt(State.Owner.P_DEC_AMT_FUN))
                State.RemainingWhtFun = ToDouble(State.RemainingWhtFun - WhtFun, CInt(State.Owner.P_DEC_AMT_FUN))

                ' This writes to the same table as inventory lines, in the same order: no location,
                ' unit, FOC or received quantities. Quantity is fixed at 1, the amount doubles as
                ' unit cost, and AmountFun is likewise repeated.
                State.Owner.Ds.Tables(0).Rows.Add(State.VoucherNo, _
                    "Apply to GL Account", _
                    r.Index + 1, _
                    r.Cells(0).Value, _
                    r.Cells(2).Value, _
                    "", _
                    r.Cells(3).Value, _
                    "", _
                    1, _
                    Amount, _
                    Amount, _
                    ToDouble(r.Cells(5).Value, P_DEC_PER_SYS), _
                    ToDouble(r.Cells(6).Value, CInt(State.Owner.P_DEC_AMT_FOR)), _
                    VatPercent, _
                    VatAmount, _
                    WhtPercent, _
                    WhtAmount, _
                    ToDouble(r.Cells(7).Value, CInt(State.Owner.P_DEC_AMT_FOR)), _
                    0, _
                    ToBoolean(r.Cells(8).Value), _
                    ToBoolean(r.Cells(9).Value), _
                    0, _
                    0, _
                    ToDouble(r.Cells("Line").Value, 2), _
                    AmountFun, _
                    AmountFun, _
                    DiscountFun, _
                    VatFun, _
                    WhtFun, _
                    ToDouble(AmountFun - DiscountFun, CInt(State.Owner.P_DEC_AMT_FUN)), _
                    NullOK(r.Cells(11).Value))
            End Sub
        End Class
    End Class

    Partial Friend Class DiscountSpread
        ''' <summary>
        ''' Plain data holder. Its fields are only copied by the constructor, not used by any method
        ''' here.
        ''' </summary>
        Public Amount As Double
        Public Count As Integer
        Public Rows As List(Of DataGridViewRow)
        Public Rate As Double
        Public Code As String
        Public Owner As AP_PR

        <DebuggerNonUserCode()>
        Public Sub New(other As DiscountSpread)
            ' Copies all fields. Rows and Owner end up shared with the source, so adding to or
            ' removing from Rows through either instance affects both.
            If other IsNot Nothing Then
                Me.Owner = other.Owner
                Me.Amount = other.Amount
                Me.Rows = other.Rows
                Me.Code = other.Code
                Me.Rate = other.Rate
                Me.Count = other.Count
            End If
        End Sub

        <DebuggerNonUserCode()>
        Public Sub New()
        End Sub
    End Class

End Class
