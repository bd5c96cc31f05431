Imports CustomClass
Partial Public Class AP_PO
    Inherits Form

    Partial Friend Class DetailState
        Partial Friend Class ItemLineWriter
            Public LastLine As Integer
            Public State As AP_PO.DetailState
            ''' <summary>
            ''' Spreads the document's VAT and WHT over inventory lines, numbers any unnumbered
            ''' line, converts the line to home currency and adds one posting row to Ds.Tables(0).
            ''' </summary>
            Public Sub AddRow(ByVal r As DataGridViewRow)
                Dim discountFun As Double, costFun As Double, amountFun As Double, vatFun As Double, whtFun As Double

                ' With Tax_Bf_Disc the tax base is the gross amount, otherwise it is amount less
                ' discount. Example: amount 1000, discount 100, VAT 7% gives base 900 and VAT 63.
                Dim taxBase As Double = If(State.Owner.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR), State.Owner.P_DEC_AMT_FOR))
                Dim vatAmount As Double, vatPercent As Double, whtAmount As Double, whtPercent As Double
                ' A zero base gives zero tax and leaves VatLeft and WhtLeft untouched, which also avoids
                ' dividing by zero in the percent formulas below.
                If taxBase = 0 Then
                    vatPercent = 0 : vatAmount = 0 : whtPercent = 0 : whtAmount = 0
                Else
                    ' And evaluates both sides, so the VAT cell is read even when LastVatRow is Nothing.
                    If Not IsNothing(State.LastVatRow) And r.Cells("VAT").Value = True Then
                        ' The LastVatRow row takes whatever is left in VatLeft, so the line amounts add up
                        ' exactly to the header VAT. It must come after every other VAT row, or
                        ' later rows' shares are not deducted from it.
                        If r.Index = State.LastVatRow.Index Then
                            ' The percent is derived back from the leftover amount. Example: 70.01
                            ' on a base of 1000 gives 7.001, not the header rate.
                            vatPercent = ToDouble(State.VatLeft * 100 / taxBase, P_DEC_PER_SYS)
                            vatAmount = State.VatLeft
                        Else
                            vatPercent = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmount = ToDouble(vatPercent / 100 * taxBase, State.Owner.P_DEC_AMT_FOR)
                            ' Every other row reduces the remainder by its own rounded share.
                            State.VatLeft = ToDouble(State.VatLeft - vatAmount, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPercent = 0 : vatAmount = 0
                    End If
                    If Not IsNothing(State.LastWhtRow) And r.Cells("WHT").Value = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            whtPercent = ToDouble(State.WhtLeft * 100 / taxBase, P_DEC_PER_SYS)
                            whtAmount = State.WhtLeft
                        Else
                            whtPercent = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmount = ToDouble(whtPercent / 100 * taxBase, State.Owner.P_DEC_AMT_FOR)
                            State.WhtLeft = ToDouble(State.WhtLeft - whtAmount, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPercent = 0 : whtAmount = 0
                    End If
                End If
                ' Only rows whose Line is zero get the next number from LastLine. Rows that already
                ' have a number keep it and do not move LastLine.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LastLine = LastLine + 1
                    r.Cells("Line").Value = LastLine
                End If
                ' Rate is the rate to the home currency. Example: a discount of 100 at 35.5 gives
                ' 3550, rounded to P_DEC_AMT_FUN.
                costFun = ToDouble(ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_COST_FUN)
                amountFun = ToDouble(ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                discountFun = ToDouble(ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                vatFun = ToDouble(vatAmount * State.Rate, State.Owner.P_DEC_AMT_FUN)
                whtFun = ToDouble(whtAmount * State.Rate, State.Owner.P_DEC_AMT_FUN)
                ' DiscFunLeft, VatFunLeft and WhtFunLeft are reduced by each row's converted amount, so after all rows
                ' they hold what is left of their starting totals.
                State.DiscFunLeft = ToDouble(State.DiscFunLeft - discountFun, State.Owner.P_DEC_AMT_FUN)
                State.VatFunLeft = ToDouble(State.VatFunLeft - vatFun, State.Owner.P_DEC_AMT_FUN)
                State.WhtFunLeft = ToDouble(State.WhtFunLeft - whtFun, State.Owner.P_DEC_AMT_FUN)
                ' The values are positional and must stay in the column order of Ds.Tables(0). The
                ' net home amount is amountFun less discountFun.
                State.Owner.Ds.Tables(0).Rows.Add(State.Num, "Purchase Inventory", r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value _
                                              , r.Cells(4).Value, r.Cells(5).Value, ToDouble(r.Cells(6).Value, State.Owner.P_DEC_QTY_FUN) _
                                              , ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR), ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS) _
                                              , ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR) _
                                              , vatPercent, vatAmount, whtPercent, whtAmount, ToDouble(r.Cells(11).Value, State.Owner.P_DEC_AMT_FOR) _
                                              , ToDouble(r.Cells(12).Value, State.Owner.P_DEC_QTY_FUN) _
                                              , ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value) _
                                              , ToDouble(r.Cells(15).Value, State.Owner.P_DEC_QTY_FUN) _
                                              , ToDouble(r.Cells(16).Value, State.Owner.P_DEC_QTY_FUN), ToDouble(r.Cells("Line").Value, 2) _
                                              , costFun, amountFun, discountFun, vatFun, whtFun, ToDouble(amountFun - discountFun, State.Owner.P_DEC_AMT_FUN), r.Cells("Num").Value)
            End Sub
        End Class

        Friend Class AccountLineWriter
            Public LastLine As Integer
            Public State As AP_PO.DetailState
            <DebuggerNonUserCode>
            Public Sub New()
            End Sub
            <DebuggerNonUserCode>
            Public Sub New(ByVal other As AP_PO.DetailState.AccountLineWriter)
                If other IsNot Nothing Then LastLine = other.LastLine
            End Sub
            ''' <summary>
            ''' Same as ItemLineWriter.AddRow but for GL rows: the amount is in cell 4 and the discount in cell 6.
            ''' </summary>
            Public Sub AddRow(ByVal r As DataGridViewRow)
                Dim amount As Double, amountFun As Double, discountFun As Double, vatFun As Double, whtFun As Double
                amount = ToDouble(r.Cells(4).Value, State.Owner.P_DEC_AMT_FOR)
                Dim taxBase As Double = If(State.Owner.Tax_Bf_Disc, amount, ToDouble(amount - ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FOR), State.Owner.P_DEC_AMT_FOR))
                Dim vatAmount As Double, vatPercent As Double, whtPercent As Double, whtAmount As Double
                If taxBase = 0 Then
                    vatPercent = 0 : vatAmount = 0 : whtAmount = 0 : whtPercent = 0
                Else
                    If Not IsNothing(State.LastVatRow) And r.Cells("VAT").Value = True Then
                        If r.Index = State.LastVatRow.Index Then
                            vatPercent = ToDouble(State.VatLeft * 100 / taxBase, P_DEC_PER_SYS)
                            vatAmount = State.VatLeft
                        Else
                            vatPercent = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmount = ToDouble(vatPercent / 100 * taxBase, State.Owner.P_DEC_AMT_FOR)
                            State.VatLeft = ToDouble(State.VatLeft - vatAmount, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPercent = 0 : vatAmount = 0
                    End If
                    If Not IsNothing(State.LastWhtRow) And r.Cells("WHT").Value = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            whtPercent = ToDouble(State.WhtLeft * 100 / taxBase, P_DEC_PER_SYS)
                            whtAmount = State.WhtLeft
                        Else
                            whtPercent = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmount = ToDouble(whtPercent / 100 * taxBase, State.Owner.P_DEC_AMT_FOR)
                            State.WhtLeft = ToDouble(State.WhtLeft - whtAmount, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPercent = 0 : whtAmount = 0
                    End If
                End If
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LastLine = LastLine + 1
                    r.Cells("Line").Value = LastLine
                End If
                amountFun = ToDouble(ToDouble(r.Cells(4).Value, State.Owner.P_DEC_AMT_FUN) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                discountFun = ToDouble(ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FUN) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                vatFun = ToDouble(vatAmount * State.Rate, State.Owner.P_DEC_AMT_FUN)
                whtFun = ToDouble(whtAmount * State.Rate, State.Owner.P_DEC_AMT_FUN)
                State.DiscFunLeft = ToDouble(State.DiscFunLeft - discountFun, State.Owner.P_DEC_AMT_FUN)
                State.VatFunLeft = ToDouble(State.VatFunLeft - vatFun, State.Owner.P_DEC_AMT_FUN)
                State.WhtFunLeft = ToDouble(State.WhtFunLeft - whtFun, State.Owner.P_DEC_AMT_FUN)
                ' GL rows post quantity 1, the amount as both cost and amount, and empty location,
                ' unit, FOC and order quantities, so they line up with the inventory row layout.
                State.Owner.Ds.Tables(0).Rows.Add(State.Num, "Apply to GL Account", r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1 _
                                              , amount, amount _
                                              , ToDouble(r.Cells(5).Value, P_DEC_PER_SYS), ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FOR) _
                                              , vatPercent, vatAmount, whtPercent _
                                              , whtAmount, ToDouble(r.Cells(7).Value, State.Owner.P_DEC_AMT_FOR), 0 _
                                              , ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), 0, 0, ToDouble(r.Cells("Line").Value, 2) _
                                              , amountFun, amountFun, discountFun, vatFun, whtFun, ToDouble(amountFun - discountFun, State.Owner.P_DEC_AMT_FUN), NullOK(r.Cells("Num").Value))
            End Sub
        End Class
    End Class
    Friend Class DiscountSpread
        Public DiscPercent As Double
        Public Position As Integer
        Public Rows As List(Of DataGridViewRow)
        Public DiscLeft As Double
        Public LineType As String
        Public Owner As AP_PO
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.DiscountSpread)
            If other IsNot Nothing Then
                LineType = other.LineType
                Position = other.Position
                Owner = other.Owner
                Rows = other.Rows
                DiscPercent = other.DiscPercent
                DiscLeft = other.DiscLeft
            End If
        End Sub
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Spreads the header discount DiscLeft over the rows of Rows at rate DiscPercent. The row at the last
        ''' index of Rows takes the remainder. Rows must be passed in Rows order with Position starting at
        ''' 0.
        ''' </summary>
        Public Sub SpreadRow(ByVal r As DataGridViewRow)
            Dim amount As Double
            Select Case LineType
                ' Additional Costing rows use the inventory layout; any other LineType leaves amount at
                ' zero.
                Case "Purchase Inventory", "Additional Costing" : amount = ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
                Case "Apply to GL Account" : amount = ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            End Select
            ' A zero amount gets no discount, but Position still advances so the last-row test stays
            ' aligned. Example: 100 at 10% over rows of 300, 300 and 400 gives 30, 30 and the
            ' remaining 40.
            If amount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            ElseIf Position = Rows.Count - 1 Then
                r.Cells("Disc %").Value = ToDouble(DiscLeft * 100 / amount, P_DEC_PER_SYS)
                r.Cells("Disc").Value = DiscLeft
            Else
                r.Cells("Disc %").Value = DiscPercent
                r.Cells("Disc").Value = ToDouble(DiscPercent / 100 * amount, Owner.P_DEC_AMT_FOR)
                DiscLeft = ToDouble(DiscLeft - ToDouble(r.Cells("Disc").Value, Owner.P_DEC_AMT_FOR), 2)
            End If
            ' The net amount is rounded to 2 places whatever P_DEC_AMT_FOR is.
            Select Case LineType
                Case "Purchase Inventory", "Additional Costing" : r.Cells(11).Value = ToDouble(amount - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account" : r.Cells(7).Value = ToDouble(amount - r.Cells("Disc").Value, 2)
            End Select
            Position = Position + 1
        End Sub
    End Class
    ''' <summary>
    ''' Totals gross amount into SubTotal and discount into Disc without rounding; AddItemRow reads the inventory
    ''' layout and AddAccountRow the GL layout.
    ''' </summary>
    Friend Class SubTotalAndDisc
        Public Disc As Double
        Public SubTotal As Double
        Public Owner As AP_PO
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.SubTotalAndDisc)
            If other IsNot Nothing Then
                Disc = other.Disc
                SubTotal = other.SubTotal
                Owner = other.Owner
            End If
        End Sub
        Public Sub AddItemRow(ByVal r As DataGridViewRow)
            SubTotal = SubTotal + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            Disc = Disc + ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountRow(ByVal r As DataGridViewRow)
            SubTotal = SubTotal + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            Disc = Disc + ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR)
        End Sub
    End Class
    ''' <summary>
    ''' Two running totals, VatBase and WhtBase, each rounded to P_DEC_AMT_FOR after every add. The methods
    ''' differ in which total they feed, which layout they read and whether the discount is taken
    ''' off.
    ''' </summary>
    Friend Class TaxBaseTotals
        Public VatBase As Double
        Public WhtBase As Double
        Public Owner As AP_PO
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.TaxBaseTotals)
            If other IsNot Nothing Then
                Owner = other.Owner
                WhtBase = other.WhtBase
                VatBase = other.VatBase
            End If
        End Sub
        Public Sub AddItemToVatBase(ByVal r As DataGridViewRow)
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddItemToWhtBase(ByVal r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountToVatBase(ByVal r As DataGridViewRow)
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountToWhtBase(ByVal r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddItemNetToVatBase(ByVal r As DataGridViewRow)
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddItemNetToWhtBase(ByVal r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountNetToVatBase(ByVal r As DataGridViewRow)
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountNetToWhtBase(ByVal r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class
    ''' <summary>
    ''' Sums the line amount into Total; AddItemGross reads cell 8 of inventory rows and AddAccountGross reads cell 4 of GL
    ''' rows.
    ''' </summary>
    Friend Class GrossTotal
        Public Total As Double
        Public Owner As AP_PO
        <DebuggerNonUserCode>
        Public Sub New()
        End Sub
        <DebuggerNonUserCode>
        Public Sub New(ByVal other As AP_PO.GrossTotal)
            If other IsNot Nothing Then
                Total = other.Total
                Owner = other.Owner
            End If
        End Sub
        Public Sub AddItemGross(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountGross(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class
End Class
