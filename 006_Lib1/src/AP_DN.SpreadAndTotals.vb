Imports CustomClass

Partial Class AP_DN
    Inherits System.Windows.Forms.Form

    Partial Friend Class DetailState

        Partial Friend Class AccountLineWriter

            Public Sub AddRow(r As DataGridViewRow)
                Dim amountFor As Double = CustomModule.ToDouble(r.Cells(4).Value, CInt(State.Owner.P_DEC_AMT_FOR))
                ' With Tax_Bf_Disc set, VAT and WHT are charged on the amount before the discount.
                ' Otherwise they are charged on the amount minus the line discount.
                Dim taxBase As Double = If(State.Owner.Tax_Bf_Disc, amountFor, CustomModule.ToDouble(amountFor - CustomModule.ToDouble(r.Cells(6).Value, CInt(State.Owner.P_DEC_AMT_FOR)), CInt(State.Owner.P_DEC_AMT_FOR)))
                Dim vatAmount, vatPercent, whtAmount, whtPercent As Double

                ' A zero base would divide by zero in the percent back-calculation, so every tax
                ' figure is set to zero instead.
                If taxBase = 0 Then
                    vatPercent = 0
                    vatAmount = 0
                    whtPercent = 0
                    whtAmount = 0
                Else
                    If Not IsNothing(State.LastVatRow) And r.Cells("VAT").Value = True Then
                        ' The row held in LastVatRow takes whatever is left of VatLeft, so rounding differences
                        ' end up on that line. The VAT lines only add up to the document VAT if
                        ' that row comes after all the other VAT rows. For example, 7.00 VAT over
                        ' three bases of 33.33 at 7% gives 2.33 and 2.33, leaving 2.34 for LastVatRow's
                        ' row, whose percent is then computed back from it.
                        If r.Index = State.LastVatRow.Index Then
                            vatPercent = CustomModule.ToDouble(State.VatLeft * 100 / taxBase, CustomModule.P_DEC_PER_SYS)
                            vatAmount = State.VatLeft
                        Else
                            vatPercent = CustomModule.ToDouble(State.Owner.TXT_HIDE(1).Text.Trim(), CustomModule.P_DEC_PER_SYS)
                            vatAmount = CustomModule.ToDouble(vatPercent / 100 * taxBase, CInt(State.Owner.P_DEC_AMT_FOR))
                            ' VatLeft is reduced by each non-final line's VAT, so after this it holds
                            ' what the LastVatRow row will absorb.
                            State.VatLeft = CustomModule.ToDouble(State.VatLeft - vatAmount, CInt(State.Owner.P_DEC_AMT_FOR))
                        End If
                    Else
                        vatPercent = 0
                        vatAmount = 0
                    End If

                    If Not IsNothing(State.LastWhtRow) And r.Cells("WHT").Value = True Then
                        ' Works the same way as VAT: LastWhtRow's row takes the remaining WhtLeft, and the
                        ' other WHT rows take the rate from TXT_HIDE(2) and subtract their share
                        ' from WhtLeft.
                        If r.Index = State.LastWhtRow.Index Then
                            whtPercent = CustomModule.ToDouble(State.WhtLeft * 100 / taxBase, CustomModule.P_DEC_PER_SYS)
                            whtAmount = State.WhtLeft
                        Else
                            whtPercent = CustomModule.ToDouble(State.Owner.TXT_HIDE(2).Text.Trim(), CustomModule.P_DEC_PER_SYS)
                            whtAmount = CustomModule.ToDouble(whtPercent / 100 * taxBase, CInt(State.Owner.P_DEC_AMT_FOR))
                            State.WhtLeft = CustomModule.ToDouble(State.WhtLeft - whtAmount, CInt(State.Owner.P_DEC_AMT_FOR))
                        End If
                    Else
                        whtPercent = 0
                        whtAmount = 0
                    End If
                End If

                ' Rows that already have a line number keep it. Only unnumbered rows take the next
                ' value of LastLine.
                If CustomModule.ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LastLine += 1
                    r.Cells("Line").Value = LastLine
                End If

                ' Each figure is converted at rate Rate and rounded on its own, so the functional
                ' net amount is the converted amount minus the converted discount. It is not the
                ' converted net.
                Dim amountFun As Double = CustomModule.ToDouble(CustomModule.ToDouble(r.Cells(4).Value, CInt(State.Owner.P_DEC_AMT_FUN)) * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                Dim discountFun As Double = CustomModule.ToDouble(CustomModule.ToDouble(r.Cells(6).Value, CInt(State.Owner.P_DEC_AMT_FUN)) * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                Dim vatFun As Double = CustomModule.ToDouble(vatAmount * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))
                Dim whtFun As Double = CustomModule.ToDouble(whtAmount * State.Rate, CInt(State.Owner.P_DEC_AMT_FUN))

                ' DiscFunLeft, VatFunLeft and WhtFunLeft are reduced by each line's converted discount, VAT and WHT.
                State.DiscFunLeft = CustomModule.ToDouble(State.DiscFunLeft - discountFun, CInt(State.Owner.P_DEC_AMT_FUN))
                State.VatFunLeft = CustomModule.ToDouble(State.VatFunLeft - vatFun, CInt(State.Owner.P_DEC_AMT_FUN))
                State.WhtFunLeft = CustomModule.ToDouble(State.WhtFunLeft - whtFun, CInt(State.Owner.P_DEC_AMT_FUN))

                ' The stored sequence is the grid position plus one, independent of the Line
                ' column; the values line up with the item lines (no location, unit, FOC or lot).
                State.Owner.Ds.Tables(0).Rows.Add(State.Num, "Apply to GL Account", r.Index + 1,
                    r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1,
                    amountFor, amountFor,
                    CustomModule.ToDouble(r.Cells(5).Value, CustomModule.P_DEC_PER_SYS),
                    CustomModule.ToDouble(r.Cells(6).Value, CInt(State.Owner.P_DEC_AMT_FOR)),
                    vatPercent, vatAmount, whtPercent, whtAmount,
                    CustomModule.ToDouble(r.Cells(7).Value, CInt(State.Owner.P_DEC_AMT_FOR)), 0,
                    CustomModule.ToBoolean(r.Cells(8).Value),
                    CustomModule.ToBoolean(r.Cells(9).Value),
                    amountFun, amountFun, discountFun, vatFun, whtFun,
                    CustomModule.ToDouble(amountFun - discountFun, CInt(State.Owner.P_DEC_AMT_FUN)), 0,
                    CustomModule.NullOK(r.Cells(10).Value),
                    CustomModule.ToDouble(r.Cells(11).Value, 0),
                    r.Cells("Line").Value,
                    CustomModule.ToDouble(r.Cells(13).Value, 0))
            End Sub
        End Class

    End Class


    Friend Class DiscountSpread
        Public DiscPercent As Double
        Public Position As Integer, Rows As List(Of DataGridViewRow), DiscLeft As Double
        Public LineType As String
        Public Owner As AP_DN

        ''' <summary>
        ''' Rows is a reference type, so the copy shares the same row list rather than duplicating it.
        ''' </summary>
        Public Sub New(other As DiscountSpread)
            If other IsNot Nothing Then
                Owner = other.Owner
                Rows = other.Rows
                DiscPercent = other.DiscPercent
                DiscLeft = other.DiscLeft
                Position = other.Position
                LineType = other.LineType
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Sub SpreadRow(r As DataGridViewRow)
            Dim baseAmount As Double
            ' Inventory and costing rows hold their base in column 8 and their net in column 11.
            ' GL rows use columns 4 and 7.
            Select Case LineType
                Case "Purchase Inventory", "Additional Costing"
                    baseAmount = CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR))
                Case "Apply to GL Account"
                    baseAmount = CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR))
            End Select

            ' A row with a zero base gets no discount and leaves DiscLeft unchanged, but it still counts
            ' as one position toward the last row.
            If baseAmount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' The last row in Rows takes the undistributed discount DiscLeft, and its percent is
                ' computed back from that amount. For example, a discount of 10.00 at 10% over
                ' 33.33, 33.33 and 33.34 gives 3.33, 3.33 and then 3.34. Position moves forward on every
                ' call, so SpreadRow must be called exactly once per row, in Rows order.
                If Position = Rows.Count - 1 Then
                    r.Cells("Disc %").Value = CustomModule.ToDouble(DiscLeft * 100 / baseAmount, CustomModule.P_DEC_PER_SYS)
                    r.Cells("Disc").Value = DiscLeft
                Else
                    r.Cells("Disc %").Value = DiscPercent
                    r.Cells("Disc").Value = CustomModule.ToDouble(DiscPercent / 100 * baseAmount, CInt(Owner.P_DEC_AMT_FOR))
                    ' Only rows before the last one reduce DiscLeft. The last row consumes what remains.
                    DiscLeft = CustomModule.ToDouble(DiscLeft - CustomModule.ToDouble(r.Cells("Disc").Value, CInt(Owner.P_DEC_AMT_FOR)), 2)
                End If
            End If

            Select Case LineType
                Case "Purchase Inventory", "Additional Costing"
                    r.Cells(11).Value = CustomModule.ToDouble(baseAmount - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = CustomModule.ToDouble(baseAmount - r.Cells("Disc").Value, 2)
            End Select
            Position += 1
        End Sub
    End Class

    Friend Class SubTotalAndDisc
        Public Disc As Double, SubTotal As Double
        Public Owner As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As SubTotalAndDisc)
            If other IsNot Nothing Then
                Owner = other.Owner
                SubTotal = other.SubTotal
                Disc = other.Disc
            End If
        End Sub

        ''' <summary>
        ''' AddItemRow reads the inventory layout (amount in 8, discount in 10). AddAccountRow reads the GL layout
        ''' (amount in 4, discount in 6). The running totals here are not rounded after each
        ''' addition.
        ''' </summary>
        Public Sub AddItemRow(r As DataGridViewRow)
            SubTotal += CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR))
            Disc += CustomModule.ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountRow(r As DataGridViewRow)
            SubTotal += CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR))
            Disc += CustomModule.ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class TaxBaseTotals
        Public VatBase As Double, WhtBase As Double
        Public Owner As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As TaxBaseTotals)
            If other IsNot Nothing Then
                Owner = other.Owner
                WhtBase = other.WhtBase
                VatBase = other.VatBase
            End If
        End Sub

        ''' <summary>
        ''' Every step rounds the running total to the foreign-currency decimals. The
        ''' AddItemToVatBase/AddItemToWhtBase, AddAccountToVatBase/AddAccountToWhtBase,
        ''' AddItemNetToVatBase/AddItemNetToWhtBase and AddAccountNetToVatBase/AddAccountNetToWhtBase
        ''' pairs differ only in which layout they read and whether the discount is subtracted.
        ''' </summary>
        Public Sub AddItemToVatBase(r As DataGridViewRow)
            VatBase = CustomModule.ToDouble(VatBase + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddItemToWhtBase(r As DataGridViewRow)
            WhtBase = CustomModule.ToDouble(WhtBase + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountToVatBase(r As DataGridViewRow)
            VatBase = CustomModule.ToDouble(VatBase + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountToWhtBase(r As DataGridViewRow)
            WhtBase = CustomModule.ToDouble(WhtBase + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddItemNetToVatBase(r As DataGridViewRow)
            VatBase = CustomModule.ToDouble(VatBase + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddItemNetToWhtBase(r As DataGridViewRow)
            WhtBase = CustomModule.ToDouble(WhtBase + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountNetToVatBase(r As DataGridViewRow)
            VatBase = CustomModule.ToDouble(VatBase + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountNetToWhtBase(r As DataGridViewRow)
            WhtBase = CustomModule.ToDouble(WhtBase + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class GrossTotal
        Public Total As Double
        Public Owner As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As GrossTotal)
            If other IsNot Nothing Then
                Owner = other.Owner
                Total = other.Total
            End If
        End Sub

        Public Sub AddItemGross(r1 As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r1.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountGross(r1 As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r1.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class LineTotal
        Public Total As Double
        Public Owner As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As LineTotal)
            If other IsNot Nothing Then
                Total = other.Total
                Owner = other.Owner
            End If
        End Sub

        Public Sub AddItemGross(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        ''' <summary>
        ''' Net of discount: column 8 minus column 10, rounded after each row.
        ''' </summary>
        Public Sub AddItemNet(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountGross(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountNet(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class LineTotal2
        Public Total As Double
        Public Owner As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As LineTotal2)
            If other IsNot Nothing Then
                Owner = other.Owner
                Total = other.Total
            End If
        End Sub

        Public Sub AddItemGross(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddItemNet(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountGross(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Public Sub AddAccountNet(r As DataGridViewRow)
            Total = CustomModule.ToDouble(Total + CustomModule.ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Public Enum CTRL_KEYPRESS
        T_ID = 0
        T_VEN = 1
        T_TERM = 2
        T_CLA = 3
        T_CLA_DET = 4
        T_ITE = 5
        T_LOC = 6
        T_ITE_UOM = 7
        T_ACC_DET = 8
        T_AC = 9
        T_LOT_NUM = 10
    End Enum
    ''' <summary>
    ''' What MyEditVendor checks the note's use for: a change (Edit) or a delete of the posting
    ''' (Delete), its DEL argument.
    ''' </summary>
    Public Enum Action
        Edit = 0
        Delete = 1
    End Enum
End Class
