Imports CustomClass

Partial Public Class AP_IN
    Inherits Form

    Partial Friend Class ad
        Friend Class ae
            Public vo As Integer
            Public vp As ad
            Sub New()
            End Sub
            ''' <summary>
            ''' Copies only vo; vp must be set before vq is called.
            ''' </summary>
            Sub New(ByVal other As ae)
                If Not other Is Nothing Then
                    Me.vo = other.vo
                End If
            End Sub
            ''' <summary>
            ''' The quantity is cells 6 and 12 added together and rounded to quantity decimals. The
            ''' lot is 0 when no lot number is given.
            ''' </summary>
            Sub vq(ByVal r As DataGridViewRow)
                Me.vp.ux.Ds.Tables(1).Rows.Add(r.Index + 1, r.Cells(0).Value, r.Cells(3).Value, r.Cells(5).Value, ToDouble(ToDouble(r.Cells(6).Value, Me.vp.ux.P_DEC_QTY_FUN) + ToDouble(r.Cells(12).Value, Me.vp.ux.P_DEC_QTY_FUN), Me.vp.ux.P_DEC_QTY_FUN), Me.vo, If(NullOK(r.Cells("Lot Number").Value) = "", 0.0, ToDouble(r.Cells("Lot").Value, 0)))
            End Sub
        End Class
    End Class
    Friend Class af
        Public vr As DataTable
        Sub New()
        End Sub
        Sub New(ByVal other As af)
            If Not other Is Nothing Then
                Me.vr = other.vr
            End If
        End Sub
        ''' <summary>
        ''' True for a filled row whose cell 0 value is not in vr. Rows.Find needs vr to have a
        ''' primary key.
        ''' </summary>
        Function vs(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Me.vr.Rows.Find(r.Cells(0).Value))
        End Function
        ''' <summary>
        ''' Same lookup as vs, using cell 2.
        ''' </summary>
        Function vt(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Me.vr.Rows.Find(r.Cells(2).Value))
        End Function
        ''' <summary>
        ''' An empty cell 13 is never flagged.
        ''' </summary>
        Function vu(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And Not NullOK(r.Cells(13).Value) = "" And IsNothing(Me.vr.Rows.Find({r.Cells(13).Value}))
        End Function
        ''' <summary>
        ''' Looks up the three-part key from cells 13 to 15. VB's And evaluates every operand, so
        ''' Find runs even for the new row.
        ''' </summary>
        Function vv(ByVal r As DataGridViewRow) As Boolean
            Dim foundRow = Me.vr.Rows.Find({r.Cells(13).Value, r.Cells(14).Value, r.Cells(15).Value})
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
    Partial Friend Class ag
        Public vw As String
        Public vx As Double
        Public vy As Double
        Public vz As DataGridViewRow
        Public wa As DataGridViewRow
        Public wb, wc, wd, we As Double
        Public wf As AP_IN
        ''' <summary>
        ''' The grid rows are copied as references, so the copy marks the same rows as the original.
        ''' </summary>
        Sub New(ByVal other As ag)
            If Not other Is Nothing Then
                Me.vz = other.vz
                Me.wd = other.wd
                Me.vw = other.vw
                Me.vy = other.vy
                Me.wa = other.wa
                Me.wc = other.wc
                Me.vx = other.vx
                Me.wb = other.wb
                Me.wf = other.wf
                Me.we = other.we
            End If
        End Sub
        Sub New()

        End Sub
        Sub wg(ByVal r As DataGridViewRow)
            Dim vatAmount, vatRate, whtAmount, whtRate As Double
            ' When tax is taken before discount, the base is the gross amount in cell 8. Otherwise
            ' it is gross minus the discount in cell 10, rounded to P_DEC_AMT_FOR.
            Dim taxBase = If(Me.wf.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, CType(Me.wf.P_DEC_AMT_FOR, Integer)), ToDouble(ToDouble(r.Cells(8).Value, CType(Me.wf.P_DEC_AMT_FOR, Integer)) - ToDouble(r.Cells(10).Value, CType(Me.wf.P_DEC_AMT_FOR, Integer)), CType(Me.wf.P_DEC_AMT_FOR, Integer)))
            ' A zero base leaves all four tax values at zero, which avoids dividing by zero when
            ' the rate is derived. The running totals are not reduced either, so the share of a
            ' marked row with a zero base is never assigned to a row.
            If taxBase = 0 Then
                vatRate = 0
                vatAmount = 0
                whtRate = 0
                whtAmount = 0
            Else
                If Not IsNothing(Me.vz) And r.Cells("VAT").Value = True Then
                    ' The marked row takes whatever VAT total is left after the other ticked rows
                    ' have taken their share, so rounding differences land on that one row. It
                    ' must be processed after every other ticked row; if it comes first, it gets
                    ' the whole total and the later rows push vx below zero. For example, a VAT
                    ' total of 7.00 at 7% over bases 50.01 and 49.99 (marked row), with two amount
                    ' decimals: the first row gets 3.50, and the marked row gets the remaining
                    ' 3.50 at a rate of 7.0014, rounded to P_DEC_PER_SYS.
                    If r.Index = Me.vz.Index Then
                        vatRate = ToDouble(Me.vx * 100 / taxBase, P_DEC_PER_SYS)
                        vatAmount = Me.vx
                    Else
                        vatRate = ToDouble(Me.wf.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                        vatAmount = ToDouble(vatRate / 100 * taxBase, CType(Me.wf.P_DEC_AMT_FOR, Integer))
                        Me.vx = ToDouble(Me.vx - vatAmount, CType(Me.wf.P_DEC_AMT_FOR, Integer))
                    End If
                Else
                    vatRate = 0
                    vatAmount = 0
                End If
                ' Withholding tax is split the same way as VAT, with vy as the remaining total and
                ' wa as the row that takes the remainder.
                If Not IsNothing(Me.wa) And r.Cells("WHT").Value = True Then
                    If r.Index = Me.wa.Index Then
                        whtRate = ToDouble(Me.vy * 100 / taxBase, P_DEC_PER_SYS)
                        whtAmount = Me.vy
                    Else
                        whtRate = ToDouble(wf.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                        whtAmount = ToDouble(whtRate / 100 * taxBase, CType(Me.wf.P_DEC_AMT_FOR, Integer))
                        Me.vy = ToDouble(Me.vy - whtAmount, CType(Me.wf.P_DEC_AMT_FOR, Integer))
                    End If
                Else
                    whtRate = 0
                    whtAmount = 0
                End If
            End If
            ' wb converts invoice currency to home currency, and each local amount is rounded on
            ' its own line.
            Dim grossLocal As Double = ToDouble(ToDouble(r.Cells(8).Value, CType(Me.wf.P_DEC_AMT_FUN, Integer)) * Me.wb, CType(Me.wf.P_DEC_AMT_FUN, Integer))
            Dim discountLocal As Double = ToDouble(ToDouble(r.Cells(10).Value, CType(Me.wf.P_DEC_AMT_FUN, Integer)) * Me.wb, CType(Me.wf.P_DEC_AMT_FUN, Integer))
            Dim vatLocal As Double = ToDouble(vatAmount * Me.wb, CType(Me.wf.P_DEC_AMT_FUN, Integer))
            Dim whtLocal As Double = ToDouble(whtAmount * Me.wb, CType(Me.wf.P_DEC_AMT_FUN, Integer))
            ' wc, wd and we are home-currency totals; each line's share is taken off them.
            ' Whatever is left after the last line is the rounding difference between the sum of
            ' the lines and the totals.
            Me.wc = ToDouble(Me.wc - discountLocal, CType(Me.wf.P_DEC_AMT_FUN, Integer))
            Me.wd = ToDouble(Me.wd - vatLocal, CType(Me.wf.P_DEC_AMT_FUN, Integer))
            Me.we = ToDouble(Me.we - whtLocal, CType(Me.wf.P_DEC_AMT_FUN, Integer))
            Me.wf.Ds.Tables(0).Rows.Add(Me.vw, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(5).Value, r.Cells(6).Value, r.Cells(7).Value, 1,
             ToDouble(r.Cells(8).Value, CType(Me.wf.P_DEC_AMT_FOR, Integer)), ToDouble(r.Cells(8).Value, CType(Me.wf.P_DEC_AMT_FOR, Integer)), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS),
             ToDouble(r.Cells(10).Value, CType(Me.wf.P_DEC_AMT_FOR, Integer)), vatRate, vatAmount, whtRate, whtAmount, ToDouble(r.Cells(11).Value, CType(Me.wf.P_DEC_AMT_FOR, Integer)), ToBoolean(r.Cells(12).Value),
             ToBoolean(r.Cells(13).Value), grossLocal, grossLocal, discountLocal, vatLocal, whtLocal, ToDouble(grossLocal - discountLocal, CType(Me.wf.P_DEC_AMT_FUN, Integer)), r.Cells("Line").Value)
        End Sub
        Friend Class ah
            Public wh As Integer
            Public wi As ag
            Sub New()
            End Sub
            ''' <summary>
            ''' Copies only wh; wi must be set before wj is called.
            ''' </summary>
            Sub New(ByVal other As ah)
                If Not other Is Nothing Then
                    Me.wh = other.wh
                End If
            End Sub
            Sub wj(ByVal r As DataGridViewRow)
                Dim vatAmount As Double
                Dim vatRate As Double
                Dim whtAmount As Double
                Dim whtRate As Double

                Dim taxBase = If(Me.wi.wf.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)), ToDouble(ToDouble(r.Cells(8).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)) - ToDouble(r.Cells(10).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)), CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)))
                If taxBase = 0 Then
                    vatRate = 0
                    vatAmount = 0
                    whtRate = 0
                    whtAmount = 0
                Else
                    ' Same remainder split as wg, working on the shared fields of wi.
                    If Not IsNothing(Me.wi.vz) And r.Cells("VAT").Value = True Then
                        If r.Index = Me.wi.vz.Index Then
                            vatRate = ToDouble(Me.wi.vx * 100 / taxBase, P_DEC_PER_SYS)
                            vatAmount = Me.wi.vx
                        Else
                            vatRate = ToDouble(Me.wi.wf.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmount = ToDouble(vatRate / 100 * taxBase, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer))
                            Me.wi.vx = ToDouble(Me.wi.vx - vatAmount, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer))
                        End If
                    Else
                        vatRate = 0
                        vatAmount = 0
                    End If
                    If Not IsNothing(Me.wi.wa) And r.Cells("WHT").Value = True Then
                        If r.Index = Me.wi.wa.Index Then
                            whtRate = ToDouble(Me.wi.vy * 100 / taxBase, P_DEC_PER_SYS)
                            whtAmount = Me.wi.vy
                        Else
                            whtRate = ToDouble(wi.wf.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmount = ToDouble(whtRate / 100 * taxBase, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer))
                            Me.wi.vy = ToDouble(Me.wi.vy - whtAmount, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer))
                        End If
                    Else
                        whtRate = 0
                        whtAmount = 0
                    End If
                End If
                ' Rows without a line number get the next number from wh, so wh must start at the
                ' highest number already in use.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    Me.wh += 1
                    r.Cells("Line").Value = Me.wh
                End If
                Dim costLocal As Double = ToDouble(ToDouble(r.Cells(7).Value, Me.wi.wf.P_DEC_COST_FOR) * Me.wi.wb, Me.wi.wf.P_DEC_COST_FUN)
                Dim amountLocal As Double = ToDouble(ToDouble(r.Cells(8).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)) * Me.wi.wb, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer))
                Dim discountLocal As Double = ToDouble(ToDouble(r.Cells(10).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)) * Me.wi.wb, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer))
                Dim vatLocal As Double = ToDouble(vatAmount * Me.wi.wb, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer))
                Dim whtLocal As Double = ToDouble(whtAmount * Me.wi.wb, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer))
                Me.wi.wc = ToDouble(Me.wi.wc - discountLocal, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer))
                Me.wi.wd = ToDouble(Me.wi.wd - vatLocal, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer))
                Me.wi.we = ToDouble(Me.wi.we - whtLocal, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer))
                Me.wi.wf.Ds.Tables(0).Rows.Add(Me.wi.vw, "Purchase Inventory", r.Index + 1, _
                 r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, _
                 ToDouble(r.Cells(6).Value, Me.wi.wf.P_DEC_QTY_FUN), ToDouble(r.Cells(7).Value, Me.wi.wf.P_DEC_COST_FOR), _
                 ToDouble(r.Cells(8).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)), _
                 ToDouble(r.Cells(9).Value, P_DEC_PER_SYS), _
                 ToDouble(r.Cells(10).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)), _
                 vatRate, vatAmount, whtRate, whtAmount, _
                 ToDouble(r.Cells(11).Value, CType(Me.wi.wf.P_DEC_AMT_FOR, Integer)), _
                 ToDouble(r.Cells(12).Value, Me.wi.wf.P_DEC_QTY_FUN), _
                 ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value), _
                 r.Cells("Line").Value, NullOK(r.Cells("Num").Value), _
                 ToDouble(r.Cells(17).Value, Me.wi.wf.P_DEC_QTY_FUN), ToDouble(r.Cells(18).Value, Me.wi.wf.P_DEC_QTY_FUN), _
                 costLocal, amountLocal, discountLocal, vatLocal, whtLocal, ToDouble(amountLocal - discountLocal, CType(Me.wi.wf.P_DEC_AMT_FUN, Integer)), _
                 If(NullOK(r.Cells("Lot Number").Value) = "", 0.0, ToDouble(r.Cells("Lot").Value, 0)), NullOK(r.Cells("NumType").Value), NullOK(r.Cells(22).Value), ToDouble(r.Cells(23).Value, 0), ToDouble(r.Cells(24).Value, 0))
            End Sub
        End Class
        Partial Friend Class ai
            Public wk As Integer
            Public wl As ag
            Sub New()
            End Sub
            ''' <summary>
            ''' Copies only wk; wl is not carried over.
            ''' </summary>
            Sub New(ByVal other As ai)
                If Not other Is Nothing Then
                    Me.wk = other.wk
                End If
            End Sub
        End Class
    End Class

End Class
