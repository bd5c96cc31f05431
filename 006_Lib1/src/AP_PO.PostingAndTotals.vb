Imports CustomClass
Partial Public Class AP_PO
    Inherits Form

    Partial Friend Class az
        Partial Friend Class ba
            Public aas As Integer
            Public aat As AP_PO.az
            ''' <summary>
            ''' Spreads the document's VAT and WHT over inventory lines, numbers any unnumbered
            ''' line, converts the line to home currency and adds one posting row to Ds.Tables(0).
            ''' </summary>
            Public Sub aau(ByVal r As DataGridViewRow)
                Dim discountFun As Double, costFun As Double, amountFun As Double, vatFun As Double, whtFun As Double

                ' With Tax_Bf_Disc the tax base is the gross amount, otherwise it is amount less
                ' discount. Example: amount 1000, discount 100, VAT 7% gives base 900 and VAT 63.
                Dim taxBase As Double = If(aat.aar.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, aat.aar.P_DEC_AMT_FOR), ToDouble(ToDouble(r.Cells(8).Value, aat.aar.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, aat.aar.P_DEC_AMT_FOR), aat.aar.P_DEC_AMT_FOR))
                Dim vatAmount As Double, vatPercent As Double, whtAmount As Double, whtPercent As Double
                ' A zero base gives zero tax and leaves aaj and aak untouched, which also avoids
                ' dividing by zero in the percent formulas below.
                If taxBase = 0 Then
                    vatPercent = 0 : vatAmount = 0 : whtPercent = 0 : whtAmount = 0
                Else
                    ' And evaluates both sides, so the VAT cell is read even when aal is Nothing.
                    If Not IsNothing(aat.aal) And r.Cells("VAT").Value = True Then
                        ' The aal row takes whatever is left in aaj, so the line amounts add up
                        ' exactly to the header VAT. It must come after every other VAT row, or
                        ' later rows' shares are not deducted from it.
                        If r.Index = aat.aal.Index Then
                            ' The percent is derived back from the leftover amount. Example: 70.01
                            ' on a base of 1000 gives 7.001, not the header rate.
                            vatPercent = ToDouble(aat.aaj * 100 / taxBase, P_DEC_PER_SYS)
                            vatAmount = aat.aaj
                        Else
                            vatPercent = ToDouble(aat.aar.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmount = ToDouble(vatPercent / 100 * taxBase, aat.aar.P_DEC_AMT_FOR)
                            ' Every other row reduces the remainder by its own rounded share.
                            aat.aaj = ToDouble(aat.aaj - vatAmount, aat.aar.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPercent = 0 : vatAmount = 0
                    End If
                    If Not IsNothing(aat.aam) And r.Cells("WHT").Value = True Then
                        If r.Index = aat.aam.Index Then
                            whtPercent = ToDouble(aat.aak * 100 / taxBase, P_DEC_PER_SYS)
                            whtAmount = aat.aak
                        Else
                            whtPercent = ToDouble(aat.aar.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmount = ToDouble(whtPercent / 100 * taxBase, aat.aar.P_DEC_AMT_FOR)
                            aat.aak = ToDouble(aat.aak - whtAmount, aat.aar.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPercent = 0 : whtAmount = 0
                    End If
                End If
                ' Only rows whose Line is zero get the next number from aas. Rows that already
                ' have a number keep it and do not move aas.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    aas = aas + 1
                    r.Cells("Line").Value = aas
                End If
                ' aan is the rate to the home currency. Example: a discount of 100 at 35.5 gives
                ' 3550, rounded to P_DEC_AMT_FUN.
                costFun = ToDouble(ToDouble(r.Cells(7).Value, aat.aar.P_DEC_COST_FOR) * aat.aan, aat.aar.P_DEC_COST_FUN)
                amountFun = ToDouble(ToDouble(r.Cells(8).Value, aat.aar.P_DEC_AMT_FOR) * aat.aan, aat.aar.P_DEC_AMT_FUN)
                discountFun = ToDouble(ToDouble(r.Cells(10).Value, aat.aar.P_DEC_AMT_FOR) * aat.aan, aat.aar.P_DEC_AMT_FUN)
                vatFun = ToDouble(vatAmount * aat.aan, aat.aar.P_DEC_AMT_FUN)
                whtFun = ToDouble(whtAmount * aat.aan, aat.aar.P_DEC_AMT_FUN)
                ' aao, aap and aaq are reduced by each row's converted amount, so after all rows
                ' they hold what is left of their starting totals.
                aat.aao = ToDouble(aat.aao - discountFun, aat.aar.P_DEC_AMT_FUN)
                aat.aap = ToDouble(aat.aap - vatFun, aat.aar.P_DEC_AMT_FUN)
                aat.aaq = ToDouble(aat.aaq - whtFun, aat.aar.P_DEC_AMT_FUN)
                ' The values are positional and must stay in the column order of Ds.Tables(0). The
                ' net home amount is amountFun less discountFun.
                aat.aar.Ds.Tables(0).Rows.Add(aat.aai, "Purchase Inventory", r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value _
                                              , r.Cells(4).Value, r.Cells(5).Value, ToDouble(r.Cells(6).Value, aat.aar.P_DEC_QTY_FUN) _
                                              , ToDouble(r.Cells(7).Value, aat.aar.P_DEC_COST_FOR), ToDouble(r.Cells(8).Value, aat.aar.P_DEC_AMT_FOR), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS) _
                                              , ToDouble(r.Cells(10).Value, aat.aar.P_DEC_AMT_FOR) _
                                              , vatPercent, vatAmount, whtPercent, whtAmount, ToDouble(r.Cells(11).Value, aat.aar.P_DEC_AMT_FOR) _
                                              , ToDouble(r.Cells(12).Value, aat.aar.P_DEC_QTY_FUN) _
                                              , ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value) _
                                              , ToDouble(r.Cells(15).Value, aat.aar.P_DEC_QTY_FUN) _
                                              , ToDouble(r.Cells(16).Value, aat.aar.P_DEC_QTY_FUN), ToDouble(r.Cells("Line").Value, 2) _
                                              , costFun, amountFun, discountFun, vatFun, whtFun, ToDouble(amountFun - discountFun, aat.aar.P_DEC_AMT_FUN), r.Cells("Num").Value)
            End Sub
        End Class

        Friend Class bb
            Public aav As Integer
            Public aaw As AP_PO.az
            <DebuggerNonUserCode>
            Public Sub New()
            End Sub
            <DebuggerNonUserCode>
            Public Sub New(ByVal other As AP_PO.az.bb)
                If other IsNot Nothing Then aav = other.aav
            End Sub
            ''' <summary>
            ''' Same as aau but for GL rows: the amount is in cell 4 and the discount in cell 6.
            ''' </summary>
            Public Sub aax(ByVal r As DataGridViewRow)
                Dim amount As Double, amountFun As Double, discountFun As Double, vatFun As Double, whtFun As Double
                amount = ToDouble(r.Cells(4).Value, aaw.aar.P_DEC_AMT_FOR)
                Dim taxBase As Double = If(aaw.aar.Tax_Bf_Disc, amount, ToDouble(amount - ToDouble(r.Cells(6).Value, aaw.aar.P_DEC_AMT_FOR), aaw.aar.P_DEC_AMT_FOR))
                Dim vatAmount As Double, vatPercent As Double, whtPercent As Double, whtAmount As Double
                If taxBase = 0 Then
                    vatPercent = 0 : vatAmount = 0 : whtAmount = 0 : whtPercent = 0
                Else
                    If Not IsNothing(aaw.aal) And r.Cells("VAT").Value = True Then
                        If r.Index = aaw.aal.Index Then
                            vatPercent = ToDouble(aaw.aaj * 100 / taxBase, P_DEC_PER_SYS)
                            vatAmount = aaw.aaj
                        Else
                            vatPercent = ToDouble(aaw.aar.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmount = ToDouble(vatPercent / 100 * taxBase, aaw.aar.P_DEC_AMT_FOR)
                            aaw.aaj = ToDouble(aaw.aaj - vatAmount, aaw.aar.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPercent = 0 : vatAmount = 0
                    End If
                    If Not IsNothing(aaw.aam) And r.Cells("WHT").Value = True Then
                        If r.Index = aaw.aam.Index Then
                            whtPercent = ToDouble(aaw.aak * 100 / taxBase, P_DEC_PER_SYS)
                            whtAmount = aaw.aak
                        Else
                            whtPercent = ToDouble(aaw.aar.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmount = ToDouble(whtPercent / 100 * taxBase, aaw.aar.P_DEC_AMT_FOR)
                            aaw.aak = ToDouble(aaw.aak - whtAmount, aaw.aar.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPercent = 0 : whtAmount = 0
                    End If
                End If
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    aav = aav + 1
                    r.Cells("Line").Value = aav
                End If
                amountFun = ToDouble(ToDouble(r.Cells(4).Value, aaw.aar.P_DEC_AMT_FUN) * aaw.aan, aaw.aar.P_DEC_AMT_FUN)
                discountFun = ToDouble(ToDouble(r.Cells(6).Value, aaw.aar.P_DEC_AMT_FUN) * aaw.aan, aaw.aar.P_DEC_AMT_FUN)
                vatFun = ToDouble(vatAmount * aaw.aan, aaw.aar.P_DEC_AMT_FUN)
                whtFun = ToDouble(whtAmount * aaw.aan, aaw.aar.P_DEC_AMT_FUN)
                aaw.aao = ToDouble(aaw.aao - discountFun, aaw.aar.P_DEC_AMT_FUN)
                aaw.aap = ToDouble(aaw.aap - vatFun, aaw.aar.P_DEC_AMT_FUN)
                aaw.aaq = ToDouble(aaw.aaq - whtFun, aaw.aar.P_DEC_AMT_FUN)
                ' GL rows post quantity 1, the amount as both cost and amount, and empty location,
                ' unit, FOC and order quantities, so they line up with the inventory row layout.
                aaw.aar.Ds.Tables(0).Rows.Add(aaw.aai, "Apply to GL Account", r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1 _
                                              , amount, amount _
                                              , ToDouble(r.Cells(5).Value, P_DEC_PER_SYS), ToDouble(r.Cells(6).Value, aaw.aar.P_DEC_AMT_FOR) _
                                              , vatPercent, vatAmount, whtPercent _
                                              , whtAmount, ToDouble(r.Cells(7).Value, aaw.aar.P_DEC_AMT_FOR), 0 _
                                              , ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), 0, 0, ToDouble(r.Cells("Line").Value, 2) _
                                              , amountFun, amountFun, discountFun, vatFun, whtFun, ToDouble(amountFun - discountFun, aaw.aar.P_DEC_AMT_FUN), NullOK(r.Cells("Num").Value))
            End Sub
        End Class
    End Class
    Friend Class bc
        Public aay As Double
        Public aaz As Integer
        Public aba As List(Of DataGridViewRow)
        Public abb As Double
        Public abc As String
        Public abd As AP_PO
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.bc)
            If other IsNot Nothing Then
                abc = other.abc
                aaz = other.aaz
                abd = other.abd
                aba = other.aba
                aay = other.aay
                abb = other.abb
            End If
        End Sub
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Spreads the header discount abb over the rows of aba at rate aay. The row at the last
        ''' index of aba takes the remainder. Rows must be passed in aba order with aaz starting at
        ''' 0.
        ''' </summary>
        Public Sub abe(ByVal r As DataGridViewRow)
            Dim amount As Double
            Select Case abc
                ' Additional Costing rows use the inventory layout; any other abc leaves amount at
                ' zero.
                Case "Purchase Inventory", "Additional Costing" : amount = ToDouble(r.Cells(8).Value, abd.P_DEC_AMT_FOR)
                Case "Apply to GL Account" : amount = ToDouble(r.Cells(4).Value, abd.P_DEC_AMT_FOR)
            End Select
            ' A zero amount gets no discount, but aaz still advances so the last-row test stays
            ' aligned. Example: 100 at 10% over rows of 300, 300 and 400 gives 30, 30 and the
            ' remaining 40.
            If amount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            ElseIf aaz = aba.Count - 1 Then
                r.Cells("Disc %").Value = ToDouble(abb * 100 / amount, P_DEC_PER_SYS)
                r.Cells("Disc").Value = abb
            Else
                r.Cells("Disc %").Value = aay
                r.Cells("Disc").Value = ToDouble(aay / 100 * amount, abd.P_DEC_AMT_FOR)
                abb = ToDouble(abb - ToDouble(r.Cells("Disc").Value, abd.P_DEC_AMT_FOR), 2)
            End If
            ' The net amount is rounded to 2 places whatever P_DEC_AMT_FOR is.
            Select Case abc
                Case "Purchase Inventory", "Additional Costing" : r.Cells(11).Value = ToDouble(amount - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account" : r.Cells(7).Value = ToDouble(amount - r.Cells("Disc").Value, 2)
            End Select
            aaz = aaz + 1
        End Sub
    End Class
    ''' <summary>
    ''' Totals gross amount into abg and discount into abf without rounding; abi reads the inventory
    ''' layout and abj the GL layout.
    ''' </summary>
    Friend Class bd
        Public abf As Double
        Public abg As Double
        Public abh As AP_PO
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.bd)
            If other IsNot Nothing Then
                abf = other.abf
                abg = other.abg
                abh = other.abh
            End If
        End Sub
        Public Sub abi(ByVal r As DataGridViewRow)
            abg = abg + ToDouble(r.Cells(8).Value, abh.P_DEC_AMT_FOR)
            abf = abf + ToDouble(r.Cells(10).Value, abh.P_DEC_AMT_FOR)
        End Sub
        Public Sub abj(ByVal r As DataGridViewRow)
            abg = abg + ToDouble(r.Cells(4).Value, abh.P_DEC_AMT_FOR)
            abf = abf + ToDouble(r.Cells(6).Value, abh.P_DEC_AMT_FOR)
        End Sub
    End Class
    ''' <summary>
    ''' Two running totals, abk and abl, each rounded to P_DEC_AMT_FOR after every add. The methods
    ''' differ in which total they feed, which layout they read and whether the discount is taken
    ''' off.
    ''' </summary>
    Friend Class be
        Public abk As Double
        Public abl As Double
        Public abm As AP_PO
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.be)
            If other IsNot Nothing Then
                abm = other.abm
                abl = other.abl
                abk = other.abk
            End If
        End Sub
        Public Sub abn(ByVal r As DataGridViewRow)
            abk = ToDouble(abk + ToDouble(r.Cells(8).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
        Public Sub abo(ByVal r As DataGridViewRow)
            abl = ToDouble(abl + ToDouble(r.Cells(8).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
        Public Sub abp(ByVal r As DataGridViewRow)
            abk = ToDouble(abk + ToDouble(r.Cells(4).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
        Public Sub abq(ByVal r As DataGridViewRow)
            abl = ToDouble(abl + ToDouble(r.Cells(4).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
        Public Sub abr(ByVal r As DataGridViewRow)
            abk = ToDouble(abk + ToDouble(r.Cells(8).Value, abm.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
        Public Sub abs(ByVal r As DataGridViewRow)
            abl = ToDouble(abl + ToDouble(r.Cells(8).Value, abm.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
        Public Sub abt(ByVal r As DataGridViewRow)
            abk = ToDouble(abk + ToDouble(r.Cells(4).Value, abm.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
        Public Sub abu(ByVal r As DataGridViewRow)
            abl = ToDouble(abl + ToDouble(r.Cells(4).Value, abm.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, abm.P_DEC_AMT_FOR), abm.P_DEC_AMT_FOR)
        End Sub
    End Class
    ''' <summary>
    ''' Sums the line amount into abv; abx reads cell 8 of inventory rows and aby reads cell 4 of GL
    ''' rows.
    ''' </summary>
    Friend Class bf
        Public abv As Double
        Public abw As AP_PO
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.bf)
            If other IsNot Nothing Then
                abv = other.abv
                abw = other.abw
            End If
        End Sub
        Public Sub abx(ByVal r1 As DataGridViewRow)
            abv = ToDouble(abv + ToDouble(r1.Cells(8).Value, abw.P_DEC_AMT_FOR), abw.P_DEC_AMT_FOR)
        End Sub
        Public Sub aby(ByVal r1 As DataGridViewRow)
            abv = ToDouble(abv + ToDouble(r1.Cells(4).Value, abw.P_DEC_AMT_FOR), abw.P_DEC_AMT_FOR)
        End Sub
    End Class
End Class
