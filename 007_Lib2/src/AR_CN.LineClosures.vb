Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports CtrlGrd = CustomClass.CustomModule

Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    Partial Friend Class DetailState
        ' The other half of this closure: the credit note id, the foreign VAT and WHT still to
        ' place with the rows that take the remainder, the rate, the functional amounts still to
        ' place, and the form.
        Public Num As String
        Public VatLeft, WhtLeft As Double
        Public LastVatRow, LastWhtRow As DataGridViewRow
        Public Rate, DiscFunLeft, VatFunLeft, WhtFunLeft As Double
        Public Owner As AR_CN
        Partial Friend Class DetailWriter

            Public LastLine As Integer
            Public State As AR_CN.DetailState

            Sub AddAccountLine(ByVal r As DataGridViewRow)
                ' Summ is the tax base: the gross amount when tax is computed before discount,
                ' otherwise gross less the line discount.
                Dim Amt As Double = CtrlGrd.ToDouble(r.Cells(4).Value, State.Owner.P_DEC_AMT_FOR)
                Dim Summ As Double = If(State.Owner.Tax_Bf_Disc = True, Amt, CtrlGrd.ToDouble(Amt - CtrlGrd.ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FOR), State.Owner.P_DEC_AMT_FOR))

                Dim P_VAT_PER As Double, P_WHT_PER As Double, P_VAT_AMT As Double, P_WHT_AMT As Double
                ' A zero base gets no tax, and the percent back-calculations below never divide by
                ' zero. If the remainder row has a zero base, its remainder stays in WhtLeft or VatLeft
                ' unassigned.
                If Summ = 0 Then
                    P_VAT_PER = 0
                    P_VAT_AMT = 0
                    P_WHT_PER = 0
                    P_WHT_AMT = 0
                Else
                    ' WhtLeft holds the header WHT still to be assigned. Each other row takes its share
                    ' from it, and row LastWhtRow takes what is left. Rows must reach LastWhtRow after every other
                    ' WHT row, or the remainder is taken too early.
                    If Not IsNothing(State.LastWhtRow) And r.Cells("WHT").Value = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            P_WHT_PER = CtrlGrd.ToDouble(State.WhtLeft * 100 / Summ, CtrlGrd.P_DEC_PER_SYS)
                            P_WHT_AMT = State.WhtLeft
                        Else
                            P_WHT_PER = CtrlGrd.ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                            P_WHT_AMT = CtrlGrd.ToDouble(P_WHT_PER / 100 * Summ, State.Owner.P_DEC_AMT_FOR)

                            State.WhtLeft = CtrlGrd.ToDouble(State.WhtLeft - P_WHT_AMT, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        P_WHT_PER = 0
                        P_WHT_AMT = 0
                    End If

                    If Not IsNothing(State.LastVatRow) And r.Cells("VAT").Value = True Then
                        If r.Index = State.LastVatRow.Index Then
                            ' The VAT base includes this row's WHT, so WHT must be worked out
                            ' first. Example: Summ 100, WHT 3% gives 3.00, and VAT 7% on 103 gives
                            ' 7.21.
                            P_VAT_PER = CtrlGrd.ToDouble(State.VatLeft * 100 / (Summ + P_WHT_AMT), CtrlGrd.P_DEC_PER_SYS)
                            P_VAT_AMT = State.VatLeft
                        Else
                            ' Like WHT, each other row takes its VAT from the running remainder
                            ' VatLeft, and row LastVatRow takes the rest so the line VAT adds up to the header
                            ' amount.
                            P_VAT_PER = CtrlGrd.ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                            P_VAT_AMT = CtrlGrd.ToDouble(P_VAT_PER / 100 * (Summ + P_WHT_AMT), State.Owner.P_DEC_AMT_FOR)

                            State.VatLeft = CtrlGrd.ToDouble(State.VatLeft - P_VAT_AMT, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        P_VAT_PER = 0
                        P_VAT_AMT = 0
                    End If
                End If

                ' Rows without a line number get the next one after LastLine, so LastLine must start at the
                ' highest number already in use.
                If CtrlGrd.ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LastLine += 1
                    r.Cells("Line").Value = LastLine
                End If

                ' The same cell is rounded once to cost decimals and once to amount decimals.
                ' After both are converted at Rate, their difference is stored as a rounding
                ' difference.
                Dim P_COST_FUN As Double = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(4).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                Dim P_AMT_FUN As Double = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(4).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)

                Dim P_DISC_FUN As Double = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(6).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                Dim P_VAT_AMT_FUN As Double = CtrlGrd.ToDouble(P_VAT_AMT * State.Rate, State.Owner.P_DEC_AMT_FUN)
                Dim P_WHT_AMT_FUN As Double = CtrlGrd.ToDouble(P_WHT_AMT * State.Rate, State.Owner.P_DEC_AMT_FUN)

                ' DiscFunLeft, VatFunLeft and WhtFunLeft count down the local-currency discount, VAT and WHT still
                ' unassigned.
                State.DiscFunLeft = CtrlGrd.ToDouble(State.DiscFunLeft - P_DISC_FUN, State.Owner.P_DEC_AMT_FUN)
                State.VatFunLeft = CtrlGrd.ToDouble(State.VatFunLeft - P_VAT_AMT_FUN, State.Owner.P_DEC_AMT_FUN)
                State.WhtFunLeft = CtrlGrd.ToDouble(State.WhtFunLeft - P_WHT_AMT_FUN, State.Owner.P_DEC_AMT_FUN)


                With State.Owner
                    ' Values are added by position, so they must stay in the same order as the
                    ' columns of Ds.Tables(0).
                    .Ds.Tables(0).Rows.Add(State.Num, _
                                                                     r.Index + 1, _
                                                                     r.Cells(0).Value, _
                                                                     r.Cells(2).Value, _
                                                                     r.Cells(3).Value, _
                                                                     1, _
                                                                     Amt, _
                                                                     Amt, _
                                                                     CtrlGrd.ToDouble(r.Cells(5).Value, CtrlGrd.P_DEC_PER_SYS), _
                                                                     CtrlGrd.ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), _
                                                                     P_VAT_PER, _
                                                                     P_VAT_AMT, _
                                                                     P_WHT_PER, _
                                                                     P_WHT_AMT, _
                    CtrlGrd.ToDouble(r.Cells(7).Value, CtrlGrd.P_DEC_PER_SYS), _
                                                                     CtrlGrd.ToBoolean(r.Cells(8).Value), _
                                                                     CtrlGrd.ToBoolean(r.Cells(9).Value), _
                                                                     P_COST_FUN, _
                                                                     P_AMT_FUN, _
                    P_DISC_FUN, _
                    P_VAT_AMT_FUN, _
                    P_WHT_AMT_FUN, _
                                                             CtrlGrd.ToDouble(P_AMT_FUN - P_COST_FUN, .P_DEC_AMT_FUN), _
                                                                     r.Cells("Line").Value, _
                                                                     CtrlGrd.NullOK(r.Cells(11).Value), _
                                                                     CtrlGrd.ToDouble(r.Cells(12).Value, 0), CtrlGrd.ToDouble(r.Cells(13).Value, 0))
                End With
            End Sub

            ''' <summary>
            ''' An item line ("General Item Sale") as AddAccountLine writes an account line: its share of the
            ''' header VAT and ST on its amount (cell 8, less its discount in cell 10 when tax comes
            ''' after discount), its home amounts, then the item, location, unit, FOC, lot and job
            ''' line, by column name.
            ''' </summary>
            Sub AddItemLine(ByVal r As DataGridViewRow)
                Dim F As AR_CN = State.Owner
                Dim Amt As Double = CtrlGrd.ToDouble(r.Cells(8).Value, F.P_DEC_AMT_FOR)
                Dim Disc As Double = CtrlGrd.ToDouble(r.Cells(10).Value, F.P_DEC_AMT_FOR)
                Dim Summ As Double = If(F.Tax_Bf_Disc, Amt, CtrlGrd.ToDouble(Amt - Disc, F.P_DEC_AMT_FOR))
                Dim WhtPer, WhtAmt, VatPer, VatAmt As Double
                ' As in AddAccountLine: each ticked line takes its share from what is left (WhtLeft, VatLeft), the last
                ' ticked line (LastWhtRow, LastVatRow) all that is left.
                If Summ <> 0 AndAlso State.LastWhtRow IsNot Nothing AndAlso CtrlGrd.ToBoolean(r.Cells("WHT").Value) Then
                    If r.Index = State.LastWhtRow.Index Then
                        WhtPer = CtrlGrd.ToDouble(State.WhtLeft * 100 / Summ, CtrlGrd.P_DEC_PER_SYS) : WhtAmt = State.WhtLeft
                    Else
                        WhtPer = CtrlGrd.ToDouble(F.TXT_HIDE(2).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                        WhtAmt = CtrlGrd.ToDouble(WhtPer / 100 * Summ, F.P_DEC_AMT_FOR)
                        State.WhtLeft = CtrlGrd.ToDouble(State.WhtLeft - WhtAmt, F.P_DEC_AMT_FOR)
                    End If
                End If
                If Summ <> 0 AndAlso State.LastVatRow IsNot Nothing AndAlso CtrlGrd.ToBoolean(r.Cells("VAT").Value) Then
                    If r.Index = State.LastVatRow.Index Then
                        VatPer = CtrlGrd.ToDouble(State.VatLeft * 100 / (Summ + WhtAmt), CtrlGrd.P_DEC_PER_SYS) : VatAmt = State.VatLeft
                    Else
                        VatPer = CtrlGrd.ToDouble(F.TXT_HIDE(1).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                        VatAmt = CtrlGrd.ToDouble(VatPer / 100 * (Summ + WhtAmt), F.P_DEC_AMT_FOR)
                        State.VatLeft = CtrlGrd.ToDouble(State.VatLeft - VatAmt, F.P_DEC_AMT_FOR)
                    End If
                End If
                If CtrlGrd.ToDouble(r.Cells("Line").Value, 2) = 0 Then LastLine += 1 : r.Cells("Line").Value = LastLine
                Dim D As DataRow = F.Ds.Tables(0).NewRow
                D("var_id") = State.Num : D("int_line") = r.Index + 1 : D("int_lineno") = CtrlGrd.ToDouble(r.Cells("Line").Value, 0)
                D("var_itemid") = CtrlGrd.NullOK(r.Cells(0).Value) : D("txt_desc") = CtrlGrd.NullOK(r.Cells(2).Value)
                D("var_locid") = CtrlGrd.NullOK(r.Cells(3).Value) : D("var_claid") = CtrlGrd.NullOK(r.Cells(4).Value) : D("var_uomid") = CtrlGrd.NullOK(r.Cells(5).Value)
                D("dou_qty") = CtrlGrd.ToDouble(r.Cells(6).Value, F.P_DEC_QTY_FOR) : D("dou_price") = CtrlGrd.ToDouble(r.Cells(7).Value, F.P_DEC_COST_FOR)
                D("dou_amt") = Amt : D("dou_disper") = CtrlGrd.ToDouble(r.Cells(9).Value, CtrlGrd.P_DEC_PER_SYS) : D("dou_disdol") = Disc
                D("dou_taxper") = VatPer : D("dou_taxdol") = VatAmt : D("dou_taxper1") = WhtPer : D("dou_taxdol1") = WhtAmt
                D("dou_net") = CtrlGrd.ToDouble(r.Cells(11).Value, F.P_DEC_AMT_FOR) : D("dou_foc") = CtrlGrd.ToDouble(r.Cells(12).Value, F.P_DEC_QTY_FOR)
                D("tin_vat") = CtrlGrd.ToBoolean(r.Cells("VAT").Value) : D("tin_wht") = CtrlGrd.ToBoolean(r.Cells("WHT").Value)
                D("dou_comprice") = CtrlGrd.ToDouble(r.Cells("Comparative Price").Value, F.P_DEC_COST_FOR)
                D("int_lotid") = If(CtrlGrd.NullOK(r.Cells("Lot Number").Value) = "", 0, CtrlGrd.ToDouble(r.Cells("Lot").Value, 0))
                D("var_jobid") = CtrlGrd.NullOK(r.Cells("Job No.").Value) : D("int_taskid") = CtrlGrd.ToDouble(r.Cells("Job Task No.").Value, 0)
                D("int_planline") = CtrlGrd.ToDouble(r.Cells("Job Planning Line No.").Value, 0)
                ' Home amounts at Rate; DiscFunLeft, VatFunLeft and WhtFunLeft count down the home discount, VAT and ST
                ' still to place, which the last line takes (Insert_Detail).
                D("dou_funprice") = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(7).Value, F.P_DEC_COST_FOR) * State.Rate, F.P_DEC_COST_FUN)
                D("dou_funsub") = CtrlGrd.ToDouble(Amt * State.Rate, F.P_DEC_AMT_FUN)
                D("dou_fundisdol") = CtrlGrd.ToDouble(Disc * State.Rate, F.P_DEC_AMT_FUN)
                D("dou_funtaxdol") = CtrlGrd.ToDouble(VatAmt * State.Rate, F.P_DEC_AMT_FUN)
                D("dou_funtaxdol1") = CtrlGrd.ToDouble(WhtAmt * State.Rate, F.P_DEC_AMT_FUN)
                State.DiscFunLeft = CtrlGrd.ToDouble(State.DiscFunLeft - D("dou_fundisdol"), F.P_DEC_AMT_FUN)
                State.VatFunLeft = CtrlGrd.ToDouble(State.VatFunLeft - D("dou_funtaxdol"), F.P_DEC_AMT_FUN)
                State.WhtFunLeft = CtrlGrd.ToDouble(State.WhtFunLeft - D("dou_funtaxdol1"), F.P_DEC_AMT_FUN)
                F.Ds.Tables(0).Rows.Add(D)
            End Sub

        End Class

    End Class

    Friend Class DiscountSpread

        Public DiscPercent, DiscRemaining As Double, ExcludedItems As DataTable
        Public RowIndex As Integer
        Public RowList As List(Of DataGridViewRow)
        Public SaleType As String
        Public Owner As AR_CN

        ''' <summary>
        ''' Spreads the header discount percent DiscPercent across rows. The row at position RowList.Count - 1
        ''' takes the remaining amount DiscRemaining, so the line discounts add up to the header total.
        ''' </summary>
        Sub ApplyDiscount(ByVal r As DataGridViewRow)

            Dim Amt As Double
            ' For any other SaleType value Amt stays 0, so the row gets no discount and its net cell is
            ' not written.
            Select Case SaleType
                Case "General Item Sale"
                    Amt = CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    Amt = CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            End Select
            If Amt = 0 Then
                r.Cells("Disc %").Value = 0R
                r.Cells("Disc").Value = 0R
            Else
                ' Rows whose key is found in ExcludedItems get no discount and take no share of DiscRemaining.
                If Not IsNothing(ExcludedItems.Rows.Find(r.Cells(0).Value)) Then
                    r.Cells("Disc %").Value = 0R
                    r.Cells("Disc").Value = 0R
                Else
                    ' RowIndex counts every call, discounted or not, so rows must be passed in the same
                    ' order as RowList. If the last row gets no discount, the remainder in DiscRemaining is never
                    ' assigned.
                    If RowIndex = RowList.Count - 1 Then
                        ' Example: 10% on 33.33, 33.33 and 33.34 with DiscRemaining = 10.00. The first two
                        ' rows take 3.33 each, and the last takes 3.34 and shows about 10.02%.
                        r.Cells("Disc %").Value = CtrlGrd.ToDouble(DiscRemaining * 100 / Amt, CtrlGrd.P_DEC_PER_SYS)
                        r.Cells("Disc").Value = DiscRemaining
                    Else
                        r.Cells("Disc %").Value = DiscPercent
                        r.Cells("Disc").Value = CtrlGrd.ToDouble(DiscPercent / 100 * Amt, Owner.P_DEC_AMT_FOR)
                        DiscRemaining = CtrlGrd.ToDouble(DiscRemaining - CtrlGrd.ToDouble(r.Cells("Disc").Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
                    End If
                End If
            End If
            Select Case SaleType
                Case "General Item Sale"
                    ' The net amount after discount is stored in a column that depends on the
                    ' layout.
                    r.Cells(11).Value = CtrlGrd.ToDouble(Amt - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = CtrlGrd.ToDouble(Amt - r.Cells("Disc").Value, 2)
            End Select
            RowIndex += 1
        End Sub
    End Class

    Friend Class AmountAndDiscSums
        Public TotalDisc, TotalAmount As Double
        Public Owner As AR_CN
        ''' <summary>
        ''' Item-sale rows use columns 8 and 10 for amount and discount. Rows applied to a GL
        ''' account use columns 4 and 6. These sums are not rounded after each step.
        ''' </summary>
        Sub SumItemRow(ByVal r As DataGridViewRow)
            TotalAmount += CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            TotalDisc += CtrlGrd.ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR)
        End Sub
        Sub SumAccountRow(ByVal r As DataGridViewRow)
            TotalAmount += CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            TotalDisc += CtrlGrd.ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    ''' <summary>
    ''' Total and OtherTotal are separate totals, rounded after each addition. AddAmount,
    ''' AddOtherAmount, AddAccountAmount and AddOtherAccountAmount add gross amounts; the ...Net...
    ''' ones add amounts net of discount.
    ''' </summary>
    Friend Class RoundedSums

        Public Total, OtherTotal As Double
        Public Owner As AR_CN
        Sub AddAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddOtherAmount(ByVal r As DataGridViewRow)
            OtherTotal = CtrlGrd.ToDouble(OtherTotal + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddOtherAccountAmount(ByVal r As DataGridViewRow)
            OtherTotal = CtrlGrd.ToDouble(OtherTotal + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Sub AddNetAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddOtherNetAmount(ByVal r As DataGridViewRow)
            OtherTotal = CtrlGrd.ToDouble(OtherTotal + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddNetAccountAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddOtherNetAccountAmount(ByVal r As DataGridViewRow)
            OtherTotal = CtrlGrd.ToDouble(OtherTotal + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class IncludedSum
        Public ExcludedItems As DataTable
        Public Total As Double
        Public Owner As AR_CN
        ''' <summary>
        ''' Selects saved rows whose key is not found in ExcludedItems, leaving out the grid's new-row
        ''' placeholder.
        ''' </summary>
        Function IsIncluded(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(ExcludedItems.Rows.Find(r.Cells(0).Value))
        End Function
        Sub AddAmount(ByVal r1 As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r1.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddAccountAmount(ByVal r1 As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r1.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class RoundedSum
        Public Total As Double
        Public Owner As AR_CN
        Sub AddAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddNetAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddNetAccountAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

    End Class

    Friend Class OtherRoundedSum
        Public Total As Double
        Public Owner As AR_CN
        Sub AddAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddNetAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Sub AddNetAccountAmount(ByVal r As DataGridViewRow)
            Total = CtrlGrd.ToDouble(Total + CtrlGrd.ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

    End Class

    Public Enum CTRL_KEYPRESS
        T_ID
        T_CUS
        T_EMP
        T_PRI_COD
        T_TERM
        T_CLA
        T_CLA_DET
        T_SA
        T_ITE
        T_LOC
        T_ITE_UOM
        T_ACC_DET
        T_LOT_NUM
    End Enum

End Class
