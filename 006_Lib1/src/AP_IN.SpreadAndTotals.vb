Imports CustomClass.CustomModule
Imports CustomClass.clsMain
Imports MySql.Data.MySqlClient

Partial Public Class AP_IN
    Inherits Form

    Enum CTRL_KEYPRESS
        T_ID
        T_VEN
        T_TERM
        T_CLA
        T_CLA_DET
        T_ITE
        T_LOC
        T_ITE_UOM
        T_ACC_DET
        T_AC
        T_CAR
    End Enum

#Region "Iventory"
    Partial Friend Class DetailState

#Region "Iventory"

        Partial Friend Class AccountLineWriter

            ''' <summary>
            ''' Adds one "Apply to GL Account" row to table 0 of State.Owner.Ds. State.VatLeft and State.WhtLeft hold
            ''' the VAT and WHT not yet given to a line and are drawn down on each call, so they
            ''' must hold the full totals before the first row. The rows State.LastVatRow and State.LastWhtRow take
            ''' whatever is left, so they must come after every other taxed row or the totals
            ''' will not match.
            ''' </summary>
            Public Sub AddRow(ByVal r As DataGridViewRow)
                Dim funAmt, funDisc, funVat, funWht As Double

                Dim amount As Double = ToDouble(r.Cells(4).Value, State.Owner.P_DEC_AMT_FOR)
                ' With Tax_Bf_Disc the tax is on the gross amount, otherwise on the amount
                ' less the discount in cell 6.
                Dim T_Tax_Base As Double = If(State.Owner.Tax_Bf_Disc = True, amount, ToDouble(amount - ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FOR), State.Owner.P_DEC_AMT_FOR))
                Dim vatAmt, vatPer, whtAmt, whtPer As Double
                ' A zero base skips the divisions below and leaves State.VatLeft and State.WhtLeft as they
                ' are.
                If T_Tax_Base = 0 Then
                    vatPer = 0
                    vatAmt = 0
                    whtPer = 0
                    whtAmt = 0
                Else
                    'Fix tax error when calculate and g.cells(1+2)

                    If IsNothing(State.LastVatRow) = False And r.Cells("VAT").Value = True Then
                        ' This row takes the remainder, so rounding on the other rows cannot
                        ' make the lines differ from the total. Bases 33.33, 33.33 and 33.34
                        ' at 7% with a 7.00 total give 2.33, 2.33, then 2.34 here, and the
                        ' rate is worked back as 2.34 * 100 / 33.34.
                        If r.Index = State.LastVatRow.Index Then
                            vatPer = ToDouble(State.VatLeft * 100 / T_Tax_Base, P_DEC_PER_SYS)
                            vatAmt = State.VatLeft
                        Else
                            vatPer = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmt = ToDouble(vatPer / 100 * T_Tax_Base, State.Owner.P_DEC_AMT_FOR)

                            ' The remainder must shrink by the rounded amount, the same value
                            ' stored on the line.
                            State.VatLeft = ToDouble(State.VatLeft - vatAmt, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPer = 0
                        vatAmt = 0
                    End If
                    ' Same remainder rule as VAT, using State.WhtLeft and the row State.LastWhtRow.
                    If IsNothing(State.LastWhtRow) = False And r.Cells("WHT").Value = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            whtPer = ToDouble(State.WhtLeft * 100 / T_Tax_Base, P_DEC_PER_SYS)
                            whtAmt = State.WhtLeft
                        Else
                            whtPer = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmt = ToDouble(whtPer / 100 * T_Tax_Base, State.Owner.P_DEC_AMT_FOR)

                            State.WhtLeft = ToDouble(State.WhtLeft - whtAmt, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPer = 0
                        whtAmt = 0
                    End If
                End If

                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LastLine = LastLine + 1
                    r.Cells("Line").Value = LastLine
                End If
                ' Company currency values are the invoice values times the rate State.Rate, each
                ' rounded to P_DEC_AMT_FUN. 100.00 at a rate of 35.5 gives 3550.00.
                funAmt = ToDouble(ToDouble(r.Cells(4).Value, State.Owner.P_DEC_AMT_FUN) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                funDisc = ToDouble(ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FUN) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                funVat = ToDouble(vatAmt * State.Rate, State.Owner.P_DEC_AMT_FUN)
                funWht = ToDouble(whtAmt * State.Rate, State.Owner.P_DEC_AMT_FUN)
                ' State.DiscFunLeft, State.VatFunLeft and State.WhtFunLeft are running company currency remainders, reduced by
                ' every line posted.
                State.DiscFunLeft = ToDouble(State.DiscFunLeft - funDisc, State.Owner.P_DEC_AMT_FUN)
                State.VatFunLeft = ToDouble(State.VatFunLeft - funVat, State.Owner.P_DEC_AMT_FUN)
                State.WhtFunLeft = ToDouble(State.WhtFunLeft - funWht, State.Owner.P_DEC_AMT_FUN)
                ' The order of values must match the column order of Ds.Tables(0), that of the
                ' inventory lines: no location, unit, FOC, open quantities or lot.
                State.Owner.Ds.Tables(0).Rows.Add(
                                       {State.Num, "Apply to GL Account", r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "",
                                        1,
                                        amount,
                                        amount,
                                        ToDouble(r.Cells(5).Value, P_DEC_PER_SYS),
                                        ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FOR),
                                        vatPer,
                                        vatAmt,
                                        whtPer,
                                        whtAmt,
                                        ToDouble(r.Cells(7).Value, State.Owner.P_DEC_AMT_FOR),
                                        0,
                                        ToBoolean(r.Cells(8).Value),
                                        ToBoolean(r.Cells(9).Value),
                                        ToDouble(r.Cells("Line").Value, 2),
                                        NullOK(r.Cells("Num").Value),
                                        0,
                                        0,
                                        funAmt,
                                        funAmt,
                                        funDisc,
                                        funVat,
                                        funWht,
                                        ToDouble(funAmt - funDisc, State.Owner.P_DEC_AMT_FUN),
                                        0,
                                        NullOK(r.Cells("NumType").Value),
                                        NullOK(r.Cells(13).Value),
                                        ToDouble(r.Cells(14).Value, 0),
                                        ToDouble(r.Cells(15).Value, 0)})


            End Sub
        End Class
#End Region
    End Class

#End Region


#Region "Discout"


    ''' <summary>
    ''' Spreads a discount of DiscPercent percent over the rows in Rows. DiscLeft is the discount amount still
    ''' unspread and Position counts the rows done. Position must start at 0 and rows must come in the order
    ''' of Rows.
    ''' </summary>
    Friend Class DiscountSpread
        Public DiscPercent As Double

        Public Position As Integer

        Public Rows As List(Of DataGridViewRow)
        Public DiscLeft As Double
        Public LineType As String
        Public Owner As AP_IN
        Public Sub SpreadRow(ByVal r As DataGridViewRow)
            Dim amount As Double

            ' Any other LineType leaves amount at 0, so the row gets no discount and no net amount
            ' is written.
            Select Case LineType
                Case "Purchase Inventory", "Additional Costing"
                    amount = ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    amount = ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            End Select

            If amount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' The last row takes what is left of DiscLeft. At 10% with 10.00 to spread over
                ' 33.33, 33.33 and 33.34, the rows get 3.33, 3.33 and then 3.34.
                If Position = Rows.Count - 1 Then
                    r.Cells("Disc %").Value = ToDouble(DiscLeft * 100 / amount, P_DEC_PER_SYS)
                    r.Cells("Disc").Value = DiscLeft
                Else
                    r.Cells("Disc %").Value = DiscPercent
                    r.Cells("Disc").Value = ToDouble(DiscPercent / 100 * amount, Owner.P_DEC_AMT_FOR)
                    DiscLeft = ToDouble(DiscLeft - r.Cells("Disc").Value, Owner.P_DEC_AMT_FOR)
                End If
            End If

            Select Case LineType
                Case "Purchase Inventory", "Additional Costing"
                    r.Cells(11).Value = ToDouble(amount - r.Cells("Disc").Value, Owner.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(amount - r.Cells("Disc").Value, Owner.P_DEC_AMT_FOR)
            End Select

            ' This still counts rows with a zero amount, so Position stays in step with Rows.Count.
            Position = Position + 1
        End Sub
    End Class
#End Region


#Region "Tax"
    ''' <summary>
    ''' Sums amounts into SubTotal and discounts into Disc without rounding. AddItemRow reads inventory rows
    ''' (cells 8 and 10) and AddAccountRow reads GL rows (cells 4 and 6).
    ''' </summary>
    Friend Class SubTotalAndDisc

        Public Disc As Double
        Public SubTotal As Double
        Public Owner As AP_IN

        Public Sub AddItemRow(ByVal r As DataGridViewRow)
            SubTotal = SubTotal + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            Disc = Disc + ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR)
        End Sub


        Public Sub AddAccountRow(ByVal r As DataGridViewRow)

            SubTotal = SubTotal + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            Disc = Disc + ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR)

        End Sub
    End Class

    'base dyn
    Friend Class TaxBaseTotals

        Public VatBase As Double
        Public WhtBase As Double
        Public Owner As AP_IN
        ''' <summary>
        ''' Two totals, VatBase and WhtBase, built with the same cell layout as SubTotalAndDisc, either gross or net of
        ''' the discount. Each step is rounded to P_DEC_AMT_FOR, so the sum never carries extra
        ''' decimals.
        ''' </summary>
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
    ''' A single rounded total of gross amounts from inventory (AddItemGross) or GL (AddAccountGross) rows.
    ''' </summary>
    Friend Class GrossTotal
        Public Total As Double
        Public Owner As AP_IN
        Public Sub AddItemGross(ByVal r1 As DataGridViewRow)

            Total = ToDouble(Total + ToDouble(r1.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountGross(ByVal r1 As DataGridViewRow)

            Total = ToDouble(Total + ToDouble(r1.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

    End Class

    ''' <summary>
    ''' A single rounded total, gross or net of the discount, for inventory or GL rows.
    ''' </summary>
    Friend Class LineTotal
        Public Total As Double
        Public Owner As AP_IN
        Public Sub AddItemGross(ByVal r As DataGridViewRow)

            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddItemNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountGross(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddAccountNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    'fix bug account
    Friend Class LineTotal2
        ''' <summary>
        ''' Same sums as LineTotal, kept in Total.
        ''' </summary>
        Public Total As Double
        Public Owner As AP_IN
        Public Sub AddItemGross(ByVal r As DataGridViewRow)

            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddItemNet(ByVal r As DataGridViewRow)

            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountGross(ByVal r As DataGridViewRow)

            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountNet(ByVal r As DataGridViewRow)

            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class
#End Region
End Class
