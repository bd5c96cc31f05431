Imports CustomClass

Partial Public Class AP_IN
    Inherits Form

    Partial Friend Class StockRowsState
        Friend Class StockRowWriter
            Public BatchNo As Integer
            Public State As StockRowsState
            Sub New()
            End Sub
            ''' <summary>
            ''' Copies only BatchNo; State must be set before AddRow is called.
            ''' </summary>
            Sub New(ByVal other As StockRowWriter)
                If Not other Is Nothing Then
                    Me.BatchNo = other.BatchNo
                End If
            End Sub
            ''' <summary>
            ''' The quantity is cells 6 and 12 added together and rounded to quantity decimals. The
            ''' lot is 0 when no lot number is given.
            ''' </summary>
            Sub AddRow(ByVal r As DataGridViewRow)
                Me.State.Owner.Ds.Tables(1).Rows.Add(r.Index + 1, r.Cells(0).Value, r.Cells(3).Value, r.Cells(5).Value, ToDouble(ToDouble(r.Cells(6).Value, Me.State.Owner.P_DEC_QTY_FUN) + ToDouble(r.Cells(12).Value, Me.State.Owner.P_DEC_QTY_FUN), Me.State.Owner.P_DEC_QTY_FUN), Me.BatchNo, If(NullOK(r.Cells("Lot Number").Value) = "", 0.0, ToDouble(r.Cells("Lot").Value, 0)))
            End Sub
        End Class
    End Class
    Friend Class AccountRowChecks
        Public Lookup As DataTable
        Sub New()
        End Sub
        Sub New(ByVal other As AccountRowChecks)
            If Not other Is Nothing Then
                Me.Lookup = other.Lookup
            End If
        End Sub
        ''' <summary>
        ''' True for a filled row whose cell 0 value is not in Lookup. Rows.Find needs Lookup to have a
        ''' primary key.
        ''' </summary>
        Function AccountMissing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Me.Lookup.Rows.Find(r.Cells(0).Value))
        End Function
        ''' <summary>
        ''' Same lookup as AccountMissing, using cell 2.
        ''' </summary>
        Function Cell2Missing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Me.Lookup.Rows.Find(r.Cells(2).Value))
        End Function
        ''' <summary>
        ''' An empty cell 13 is never flagged.
        ''' </summary>
        Function JobMissing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And Not NullOK(r.Cells(13).Value) = "" And IsNothing(Me.Lookup.Rows.Find({r.Cells(13).Value}))
        End Function
        ''' <summary>
        ''' Looks up the three-part key from cells 13 to 15. VB's And evaluates every operand, so
        ''' Find runs even for the new row.
        ''' </summary>
        Function PlanningLineMissing(ByVal r As DataGridViewRow) As Boolean
            Dim foundRow = Me.Lookup.Rows.Find({r.Cells(13).Value, r.Cells(14).Value, r.Cells(15).Value})
            If Not IsNothing(foundRow) Then
                ' A match of type "Account" counts only when its column 4 equals this row's cell
                ' 0.
                If (foundRow.Item(3) = "Account" And foundRow.Item(4) <> NullOK(r.Cells(0).Value)) Then
                    foundRow = Nothing
                End If
            End If
            Return Not r.IsNewRow And Not NullOK(r.Cells(15).Value) = "" And IsNothing(foundRow)
        End Function
    End Class
    Partial Friend Class DetailState
        Public Num As String
        Public VatLeft As Double
        Public WhtLeft As Double
        Public LastVatRow As DataGridViewRow
        Public LastWhtRow As DataGridViewRow
        Public Rate, DiscFunLeft, VatFunLeft, WhtFunLeft As Double
        Public Owner As AP_IN
        ''' <summary>
        ''' The grid rows are copied as references, so the copy marks the same rows as the original.
        ''' </summary>
        Sub New(ByVal other As DetailState)
            If Not other Is Nothing Then
                Me.LastVatRow = other.LastVatRow
                Me.VatFunLeft = other.VatFunLeft
                Me.Num = other.Num
                Me.WhtLeft = other.WhtLeft
                Me.LastWhtRow = other.LastWhtRow
                Me.DiscFunLeft = other.DiscFunLeft
                Me.VatLeft = other.VatLeft
                Me.Rate = other.Rate
                Me.Owner = other.Owner
                Me.WhtFunLeft = other.WhtFunLeft
            End If
        End Sub
        Sub New()

        End Sub
        Sub AddCostingRow(ByVal r As DataGridViewRow)
            Dim vatAmount, vatRate, whtAmount, whtRate As Double
            ' When tax is taken before discount, the base is the gross amount in cell 8. Otherwise
            ' it is gross minus the discount in cell 10, rounded to P_DEC_AMT_FOR.
            Dim taxBase = If(Me.Owner.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, CType(Me.Owner.P_DEC_AMT_FOR, Integer)), ToDouble(ToDouble(r.Cells(8).Value, CType(Me.Owner.P_DEC_AMT_FOR, Integer)) - ToDouble(r.Cells(10).Value, CType(Me.Owner.P_DEC_AMT_FOR, Integer)), CType(Me.Owner.P_DEC_AMT_FOR, Integer)))
            ' A zero base leaves all four tax values at zero, which avoids dividing by zero when
            ' the rate is derived. The running totals are not reduced either, so the share of a
            ' marked row with a zero base is never assigned to a row.
            If taxBase = 0 Then
                vatRate = 0
                vatAmount = 0
                whtRate = 0
                whtAmount = 0
            Else
                If Not IsNothing(Me.LastVatRow) And r.Cells("VAT").Value = True Then
                    ' The marked row takes whatever VAT total is left after the other ticked rows
                    ' have taken their share, so rounding differences land on that one row. It
                    ' must be processed after every other ticked row; if it comes first, it gets
                    ' the whole total and the later rows push VatLeft below zero. For example, a VAT
                    ' total of 7.00 at 7% over bases 50.01 and 49.99 (marked row), with two amount
                    ' decimals: the first row gets 3.50, and the marked row gets the remaining
                    ' 3.50 at a rate of 7.0014, rounded to P_DEC_PER_SYS.
                    If r.Index = Me.LastVatRow.Index Then
                        vatRate = ToDouble(Me.VatLeft * 100 / taxBase, P_DEC_PER_SYS)
                        vatAmount = Me.VatLeft
                    Else
                        vatRate = ToDouble(Me.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                        vatAmount = ToDouble(vatRate / 100 * taxBase, CType(Me.Owner.P_DEC_AMT_FOR, Integer))
                        Me.VatLeft = ToDouble(Me.VatLeft - vatAmount, CType(Me.Owner.P_DEC_AMT_FOR, Integer))
                    End If
                Else
                    vatRate = 0
                    vatAmount = 0
                End If
                ' Withholding tax is split the same way as VAT, with WhtLeft as the remaining total and
                ' LastWhtRow as the row that takes the remainder.
                If Not IsNothing(Me.LastWhtRow) And r.Cells("WHT").Value = True Then
                    If r.Index = Me.LastWhtRow.Index Then
                        whtRate = ToDouble(Me.WhtLeft * 100 / taxBase, P_DEC_PER_SYS)
                        whtAmount = Me.WhtLeft
                    Else
                        whtRate = ToDouble(Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                        whtAmount = ToDouble(whtRate / 100 * taxBase, CType(Me.Owner.P_DEC_AMT_FOR, Integer))
                        Me.WhtLeft = ToDouble(Me.WhtLeft - whtAmount, CType(Me.Owner.P_DEC_AMT_FOR, Integer))
                    End If
                Else
                    whtRate = 0
                    whtAmount = 0
                End If
            End If
            ' Rate converts invoice currency to home currency, and each local amount is rounded on
            ' its own line.
            Dim grossLocal As Double = ToDouble(ToDouble(r.Cells(8).Value, CType(Me.Owner.P_DEC_AMT_FUN, Integer)) * Me.Rate, CType(Me.Owner.P_DEC_AMT_FUN, Integer))
            Dim discountLocal As Double = ToDouble(ToDouble(r.Cells(10).Value, CType(Me.Owner.P_DEC_AMT_FUN, Integer)) * Me.Rate, CType(Me.Owner.P_DEC_AMT_FUN, Integer))
            Dim vatLocal As Double = ToDouble(vatAmount * Me.Rate, CType(Me.Owner.P_DEC_AMT_FUN, Integer))
            Dim whtLocal As Double = ToDouble(whtAmount * Me.Rate, CType(Me.Owner.P_DEC_AMT_FUN, Integer))
            ' DiscFunLeft, VatFunLeft and WhtFunLeft are home-currency totals; each line's share is taken off them.
            ' Whatever is left after the last line is the rounding difference between the sum of
            ' the lines and the totals.
            Me.DiscFunLeft = ToDouble(Me.DiscFunLeft - discountLocal, CType(Me.Owner.P_DEC_AMT_FUN, Integer))
            Me.VatFunLeft = ToDouble(Me.VatFunLeft - vatLocal, CType(Me.Owner.P_DEC_AMT_FUN, Integer))
            Me.WhtFunLeft = ToDouble(Me.WhtFunLeft - whtLocal, CType(Me.Owner.P_DEC_AMT_FUN, Integer))
            Me.Owner.Ds.Tables(0).Rows.Add(Me.Num, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(5).Value, r.Cells(6).Value, r.Cells(7).Value, 1,
             ToDouble(r.Cells(8).Value, CType(Me.Owner.P_DEC_AMT_FOR, Integer)), ToDouble(r.Cells(8).Value, CType(Me.Owner.P_DEC_AMT_FOR, Integer)), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS),
             ToDouble(r.Cells(10).Value, CType(Me.Owner.P_DEC_AMT_FOR, Integer)), vatRate, vatAmount, whtRate, whtAmount, ToDouble(r.Cells(11).Value, CType(Me.Owner.P_DEC_AMT_FOR, Integer)), ToBoolean(r.Cells(12).Value),
             ToBoolean(r.Cells(13).Value), grossLocal, grossLocal, discountLocal, vatLocal, whtLocal, ToDouble(grossLocal - discountLocal, CType(Me.Owner.P_DEC_AMT_FUN, Integer)), r.Cells("Line").Value)
        End Sub
        Friend Class ItemLineWriter
            Public LastLine As Integer
            Public State As DetailState
            Sub New()
            End Sub
            ''' <summary>
            ''' Copies only LastLine; State must be set before AddRow is called.
            ''' </summary>
            Sub New(ByVal other As ItemLineWriter)
                If Not other Is Nothing Then
                    Me.LastLine = other.LastLine
                End If
            End Sub
            Sub AddRow(ByVal r As DataGridViewRow)
                Dim vatAmount As Double
                Dim vatRate As Double
                Dim whtAmount As Double
                Dim whtRate As Double

                Dim taxBase = If(Me.State.Owner.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)), ToDouble(ToDouble(r.Cells(8).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)) - ToDouble(r.Cells(10).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)), CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)))
                If taxBase = 0 Then
                    vatRate = 0
                    vatAmount = 0
                    whtRate = 0
                    whtAmount = 0
                Else
                    ' Same remainder split as AddCostingRow, working on the shared fields of State.
                    If Not IsNothing(Me.State.LastVatRow) And r.Cells("VAT").Value = True Then
                        If r.Index = Me.State.LastVatRow.Index Then
                            vatRate = ToDouble(Me.State.VatLeft * 100 / taxBase, P_DEC_PER_SYS)
                            vatAmount = Me.State.VatLeft
                        Else
                            vatRate = ToDouble(Me.State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmount = ToDouble(vatRate / 100 * taxBase, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer))
                            Me.State.VatLeft = ToDouble(Me.State.VatLeft - vatAmount, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer))
                        End If
                    Else
                        vatRate = 0
                        vatAmount = 0
                    End If
                    If Not IsNothing(Me.State.LastWhtRow) And r.Cells("WHT").Value = True Then
                        If r.Index = Me.State.LastWhtRow.Index Then
                            whtRate = ToDouble(Me.State.WhtLeft * 100 / taxBase, P_DEC_PER_SYS)
                            whtAmount = Me.State.WhtLeft
                        Else
                            whtRate = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmount = ToDouble(whtRate / 100 * taxBase, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer))
                            Me.State.WhtLeft = ToDouble(Me.State.WhtLeft - whtAmount, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer))
                        End If
                    Else
                        whtRate = 0
                        whtAmount = 0
                    End If
                End If
                ' Rows without a line number get the next number from LastLine, so LastLine must start at the
                ' highest number already in use.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    Me.LastLine += 1
                    r.Cells("Line").Value = Me.LastLine
                End If
                Dim costLocal As Double = ToDouble(ToDouble(r.Cells(7).Value, Me.State.Owner.P_DEC_COST_FOR) * Me.State.Rate, Me.State.Owner.P_DEC_COST_FUN)
                Dim amountLocal As Double = ToDouble(ToDouble(r.Cells(8).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)) * Me.State.Rate, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer))
                Dim discountLocal As Double = ToDouble(ToDouble(r.Cells(10).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)) * Me.State.Rate, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer))
                Dim vatLocal As Double = ToDouble(vatAmount * Me.State.Rate, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer))
                Dim whtLocal As Double = ToDouble(whtAmount * Me.State.Rate, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer))
                Me.State.DiscFunLeft = ToDouble(Me.State.DiscFunLeft - discountLocal, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer))
                Me.State.VatFunLeft = ToDouble(Me.State.VatFunLeft - vatLocal, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer))
                Me.State.WhtFunLeft = ToDouble(Me.State.WhtFunLeft - whtLocal, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer))
                Me.State.Owner.Ds.Tables(0).Rows.Add(Me.State.Num, "Purchase Inventory", r.Index + 1, _
                 r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, _
                 ToDouble(r.Cells(6).Value, Me.State.Owner.P_DEC_QTY_FUN), ToDouble(r.Cells(7).Value, Me.State.Owner.P_DEC_COST_FOR), _
                 ToDouble(r.Cells(8).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)), _
                 ToDouble(r.Cells(9).Value, P_DEC_PER_SYS), _
                 ToDouble(r.Cells(10).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)), _
                 vatRate, vatAmount, whtRate, whtAmount, _
                 ToDouble(r.Cells(11).Value, CType(Me.State.Owner.P_DEC_AMT_FOR, Integer)), _
                 ToDouble(r.Cells(12).Value, Me.State.Owner.P_DEC_QTY_FUN), _
                 ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value), _
                 r.Cells("Line").Value, NullOK(r.Cells("Num").Value), _
                 ToDouble(r.Cells(17).Value, Me.State.Owner.P_DEC_QTY_FUN), ToDouble(r.Cells(18).Value, Me.State.Owner.P_DEC_QTY_FUN), _
                 costLocal, amountLocal, discountLocal, vatLocal, whtLocal, ToDouble(amountLocal - discountLocal, CType(Me.State.Owner.P_DEC_AMT_FUN, Integer)), _
                 If(NullOK(r.Cells("Lot Number").Value) = "", 0.0, ToDouble(r.Cells("Lot").Value, 0)), NullOK(r.Cells("NumType").Value), NullOK(r.Cells(22).Value), ToDouble(r.Cells(23).Value, 0), ToDouble(r.Cells(24).Value, 0))
            End Sub
        End Class
        Partial Friend Class AccountLineWriter
            Public LastLine As Integer
            Public State As DetailState
            Sub New()
            End Sub
            ''' <summary>
            ''' Copies only LastLine; State is not carried over.
            ''' </summary>
            Sub New(ByVal other As AccountLineWriter)
                If Not other Is Nothing Then
                    Me.LastLine = other.LastLine
                End If
            End Sub
        End Class
    End Class

End Class
