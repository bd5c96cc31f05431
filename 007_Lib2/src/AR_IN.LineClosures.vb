Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    Partial Friend Class DetailState
        ' The other half of this closure: the invoice id, the foreign VAT and WHT still to place
        ' with the rows that take the remainder, the rate, and the functional discount, VAT and
        ' WHT still to place, and the form.
        Public Num As String
        Public VatLeft, WhtLeft As Double
        Public LastVatRow, LastWhtRow As DataGridViewRow
        Public Rate, DiscFunLeft, VatFunLeft, WhtFunLeft As Double
        Public Owner As AR_IN

        Partial Friend Class DetailWriter
            Public LastLine As Integer
            Public State As AR_IN.DetailState


            Public Sub AddItemLine(ByVal r As DataGridViewRow)
                Dim iDisc_Fun As Double
                Dim iCost_Fun As Double
                Dim iCost2_Fun As Double
                Dim iAmount_Fun As Double
                Dim iVAT_Disc_Fun As Double
                Dim iWHT_Disc_Fun As Double


                ' The base for the hidden VAT and WHT discounts is the gross amount in cell 8 when
                ' tax is calculated before discount, otherwise the amount less the line discount
                ' in cell 10, rounded to 2 places.
                Dim iTotal_Amount As Double = If(State.Owner.Tax_Bf_Disc = True, _
                ToDouble(r.Cells.Item(8).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(ToDouble(r.Cells.Item(8).Value, State.Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells.Item(10).Value, State.Owner.P_DEC_AMT_FOR), 2))


                'Discount Amount
                'For Detail
                Dim iHID_VAT_DISC_PER, iHID_VAT_DISC_AMT As Double
                Dim iHID_WHT_DISC_PER, iHID_WHT_DISC_AMT As Double
                ' A zero total gives no share. This also keeps the percentage divisions below from
                ' dividing by zero.
                If iTotal_Amount = 0 Then
                    iHID_VAT_DISC_PER = 0
                    iHID_VAT_DISC_AMT = 0
                    iHID_WHT_DISC_PER = 0
                    iHID_WHT_DISC_AMT = 0
                Else
                    If IsNothing(State.LastWhtRow) = False And r.Cells("WHT").Value = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            ' The row matching State.LastWhtRow takes whatever is left in State.WhtLeft, so rounding
                            ' differences land on that row and the WHT shares add up exactly to
                            ' the header amount.
                            iHID_WHT_DISC_PER = ToDouble(State.WhtLeft * 100 / iTotal_Amount, P_DEC_PER_SYS)
                            iHID_WHT_DISC_AMT = State.WhtLeft
                        Else
                            iHID_WHT_DISC_PER = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            iHID_WHT_DISC_AMT = ToDouble(iHID_WHT_DISC_PER / 100 * iTotal_Amount, State.Owner.P_DEC_AMT_FOR)
                            ' Every other row takes the header percentage and lowers the
                            ' remainder, so rows must pass through here before the State.LastWhtRow row is
                            ' reached.
                            State.WhtLeft = ToDouble(State.WhtLeft - iHID_WHT_DISC_AMT, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        iHID_WHT_DISC_PER = 0
                        iHID_WHT_DISC_AMT = 0
                    End If

                    If IsNothing(State.LastVatRow) = False And r.Cells("VAT").Value = True Then

                        If r.Index = State.LastVatRow.Index Then
                            ' The VAT base adds back this row's WHT discount, so the WHT step must
                            ' run first. For example, a total of 90.00 plus 10.00 WHT gives a VAT
                            ' base of 100.00.
                            iHID_VAT_DISC_PER = ToDouble(State.VatLeft * 100 / (iTotal_Amount + iHID_WHT_DISC_AMT), P_DEC_PER_SYS)
                            iHID_VAT_DISC_AMT = State.VatLeft
                        Else
                            iHID_VAT_DISC_PER = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            iHID_VAT_DISC_AMT = ToDouble(iHID_VAT_DISC_PER / 100 * (iTotal_Amount + iHID_WHT_DISC_AMT), State.Owner.P_DEC_AMT_FOR)
                            State.VatLeft = ToDouble(State.VatLeft - iHID_VAT_DISC_AMT, State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        iHID_VAT_DISC_PER = 0
                        iHID_VAT_DISC_AMT = 0
                    End If
                End If

                ' Only rows without a line number get the next value of LastLine, so LastLine must start at
                ' the highest number already used.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LastLine = LastLine + 1
                    r.Cells("Line").Value = LastLine
                End If

                ' Values are converted to the functional currency by multiplying by State.Rate and
                ' rounding to functional decimals. For example, 100.00 at a rate of 1.5 gives
                ' 150.00.
                iCost_Fun = ToDouble(ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_COST_FUN)
                iCost2_Fun = ToDouble(ToDouble(r.Cells(18).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_COST_FUN)
                iAmount_Fun = ToDouble(ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                iDisc_Fun = ToDouble(ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                iVAT_Disc_Fun = ToDouble(iHID_VAT_DISC_AMT * State.Rate, State.Owner.P_DEC_AMT_FUN)
                iWHT_Disc_Fun = ToDouble(iHID_WHT_DISC_AMT * State.Rate, State.Owner.P_DEC_AMT_FUN)

                ' State.DiscFunLeft, State.VatFunLeft and State.WhtFunLeft are lowered by each row's
                ' converted discount, VAT and WHT amounts.
                State.DiscFunLeft = ToDouble(State.DiscFunLeft - iDisc_Fun, State.Owner.P_DEC_AMT_FUN)

                State.VatFunLeft = ToDouble(State.VatFunLeft - iVAT_Disc_Fun, State.Owner.P_DEC_AMT_FUN)
                State.WhtFunLeft = ToDouble(State.WhtFunLeft - iWHT_Disc_Fun, State.Owner.P_DEC_AMT_FUN)

                With State.Owner.Ds.Tables(0).Rows
                    ' The detail sequence is the grid position plus one. Lot is 0 when Lot Number
                    ' is blank, and date cells that are not valid dates are stored as DBNull.
                    .Add(State.Num, r.Index + 1, _
                r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, _
                r.Cells(5).Value, ToDouble(r.Cells(6).Value, State.Owner.P_DEC_QTY_FOR), ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR), _
                ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS), _
                ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR), iHID_VAT_DISC_PER, iHID_VAT_DISC_AMT, iHID_WHT_DISC_PER, iHID_WHT_DISC_AMT _
                , ToDouble(r.Cells(11).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(r.Cells(12).Value, State.Owner.P_DEC_QTY_FOR), ToBoolean(r.Cells(13).Value) _
                , ToBoolean(r.Cells(14).Value), ToDouble(r.Cells(15).Value, State.Owner.P_DEC_QTY_FOR), ToDouble(r.Cells(16).Value, State.Owner.P_DEC_QTY_FOR) _
                , r.Cells("Line").Value, r.Cells("Num").Value, r.Cells("NumType").Value, ToDouble(r.Cells(18).Value, State.Owner.P_DEC_COST_FOR) _
                , iCost_Fun, iCost2_Fun, iAmount_Fun, iDisc_Fun, iVAT_Disc_Fun, iWHT_Disc_Fun, ToDouble(iAmount_Fun - iDisc_Fun, State.Owner.P_DEC_AMT_FUN), (If(NullOK(r.Cells("Lot Number").Value) = "", 0, ToDouble(r.Cells("Lot").Value, 0))) _
                , NullOK(r.Cells(23).Value), ToDouble(r.Cells(24).Value, 0), ToDouble(r.Cells(25).Value, 0), NullOK(r.Cells(26).Value) _
                , NullOK(r.Cells(27).Value), NullOK(r.Cells(28).Value), ToDouble(r.Cells(29).Value, 0), NullOK(r.Cells(30).Value) _
                , If(IsDate(r.Cells(31).Value) = True, CDate(r.Cells(31).Value), DBNull.Value), If(IsDate(r.Cells(32).Value) = True, CDate(r.Cells(32).Value), DBNull.Value), NullOK(r.Cells(33).Value) _
                , If(IsDate(r.Cells(34).Value) = True, CDate(r.Cells(34).Value), DBNull.Value), If(IsDate(r.Cells(35).Value) = True, CDate(r.Cells(35).Value), DBNull.Value), ToDouble(r.Cells(36).Value, 0))
                End With
            End Sub

            ''' <summary>
            ''' An "Apply to GL Account" line (account 0, description 2, class 3, amount 4, discount
            ''' 5-6, net 7, VAT 8, ST 9, Line, source, job line 13-15) in the same columns, as one
            ''' unit of its amount; the rounding left of the header VAT and ST goes to the last row.
            ''' </summary>
            Public Sub AddAccountLine(ByVal r As DataGridViewRow)
                With State.Owner
                    Dim Base As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), .P_DEC_AMT_FOR)
                    Dim WhtPer As Double = If(ToBoolean(r.Cells(9).Value), ToDouble(.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), 0)
                    Dim WhtAmt As Double = ToDouble(WhtPer / 100 * Base, .P_DEC_AMT_FOR)
                    Dim VatPer As Double = If(ToBoolean(r.Cells(8).Value), ToDouble(.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), 0)
                    Dim VatAmt As Double = ToDouble(VatPer / 100 * (Base + WhtAmt), .P_DEC_AMT_FOR)
                    If ToDouble(r.Cells("Line").Value, 0) = 0 Then LastLine += 1 : r.Cells("Line").Value = LastLine
                    Dim AmtFun As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) * State.Rate, .P_DEC_AMT_FUN)
                    Dim DiscFun As Double = ToDouble(ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR) * State.Rate, .P_DEC_AMT_FUN)
                    Dim VatFun As Double = ToDouble(VatAmt * State.Rate, .P_DEC_AMT_FUN), WhtFun As Double = ToDouble(WhtAmt * State.Rate, .P_DEC_AMT_FUN)
                    State.DiscFunLeft = ToDouble(State.DiscFunLeft - DiscFun, .P_DEC_AMT_FUN) : State.VatFunLeft = ToDouble(State.VatFunLeft - VatFun, .P_DEC_AMT_FUN) : State.WhtFunLeft = ToDouble(State.WhtFunLeft - WhtFun, .P_DEC_AMT_FUN)
                    .Ds.Tables(0).Rows.Add(State.Num, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1, ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR), ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR),
                                           ToDouble(r.Cells(5).Value, P_DEC_PER_SYS), ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), VatPer, VatAmt, WhtPer, WhtAmt, ToDouble(r.Cells(7).Value, .P_DEC_AMT_FOR), 0,
                                           ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), 0, 0, r.Cells("Line").Value, r.Cells("Num").Value, r.Cells("NumType").Value, 0,
                                           AmtFun, 0, AmtFun, DiscFun, VatFun, WhtFun, ToDouble(AmtFun - DiscFun, .P_DEC_AMT_FUN), 0, NullOK(r.Cells(13).Value), ToDouble(r.Cells(14).Value, 0), ToDouble(r.Cells(15).Value, 0))
                End With
            End Sub

        End Class


    End Class

    Friend Class DiscountSpread
        Public DiscPercent As Double
        Public ExcludedItems As DataTable
        Public RowIndex As Integer
        Public RowList As System.Collections.Generic.List(Of System.Windows.Forms.DataGridViewRow)
        Public DiscRemaining As Double
        Public SaleType As String
        Public Owner As AR_IN

        ''' <summary>
        ''' Spreads the header discount percentage DiscPercent over the lines, and the last row of
        ''' RowList takes the remainder DiscRemaining. For example, with 10% over 33.33, 33.33 and
        ''' 33.34 and DiscRemaining at 10.00, the first two rows get 3.33 each and the last gets 3.34.
        ''' </summary>
        Public Sub ApplyDiscount(ByVal r As DataGridViewRow)
            Dim iAmount As Double

            ' Item lines hold their amount in cell 8 and their net in cell 11. GL lines use cells
            ' 4 and 7. Any other SaleType leaves the amount at 0, so the discount is 0.
            Select Case SaleType
                Case "General Item Sale"
                    iAmount = ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    iAmount = ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            End Select

            If iAmount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' Rows whose key is found in ExcludedItems get no discount.
                If IsNothing(ExcludedItems.Rows.Find(r.Cells(0).Value)) = False Then
                    r.Cells("Disc %").Value = 0.0
                    r.Cells("Disc").Value = 0.0
                Else

                    If RowIndex = RowList.Count - 1 Then
                        r.Cells("Disc %").Value = ToDouble(DiscRemaining * 100 / iAmount, P_DEC_PER_SYS)
                        r.Cells("Disc").Value = DiscRemaining
                    Else
                        r.Cells("Disc %").Value = DiscPercent
                        r.Cells("Disc").Value = ToDouble(DiscPercent / 100 * iAmount, Owner.P_DEC_AMT_FOR)
                        DiscRemaining = ToDouble(DiscRemaining - ToDouble(r.Cells("Disc").Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
                    End If
                End If
            End If

            'check Display
            Select Case SaleType
                Case "General Item Sale"
                    r.Cells(11).Value = ToDouble(iAmount - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(iAmount - r.Cells("Disc").Value, 2)
            End Select

            ' RowIndex counts every call, including zero and excluded rows, so rows must be passed in
            ' the same order as RowList.
            RowIndex = RowIndex + 1
        End Sub

    End Class


    Friend Class AmountAndDiscSums
        Public TotalDisc As Double
        Public TotalAmount As Double
        Public Owner As AR_IN

        ''' <summary>
        ''' Item lines hold the amount in cell 8 and the discount in cell 10. GL lines use cells 4
        ''' and 6. These sums are not rounded.
        ''' </summary>
        Public Sub SumItemRow(ByVal r As DataGridViewRow)
            TotalAmount = TotalAmount + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            TotalDisc = TotalDisc + ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub SumAccountRow(ByVal r As DataGridViewRow)
            TotalAmount = TotalAmount + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            TotalDisc = TotalDisc + ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class RoundedSums
        Public Total As Double
        Public OtherTotal As Double
        Public Owner As AR_IN

        ''' <summary>
        ''' Total and OtherTotal are separate totals, each rounded after every row. Gross sums use the amount
        ''' cell, and net sums subtract the discount cell.
        ''' </summary>
        Public Sub AddAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub


        Public Sub AddOtherAmount(ByVal r As DataGridViewRow)
            OtherTotal = ToDouble(OtherTotal + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddOtherAccountAmount(ByVal r As DataGridViewRow)
            OtherTotal = ToDouble(OtherTotal + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddNetAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub


        Public Sub AddOtherNetAmount(ByVal r As DataGridViewRow)
            OtherTotal = ToDouble(OtherTotal + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddNetAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddOtherNetAccountAmount(ByVal r As DataGridViewRow)
            OtherTotal = ToDouble(OtherTotal + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class IncludedSum
        Public ExcludedItems As DataTable
        Public Total As Double
        Public Owner As AR_IN

        Public Function IsIncluded(ByVal r As DataGridViewRow) As Boolean
            ' Leaves out the grid's new-row placeholder and any row whose key is already in ExcludedItems.
            Return Not r.IsNewRow And IsNothing(ExcludedItems.Rows.Find(r.Cells(0).Value))
        End Function

        Public Sub AddAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub


        Public Sub AddAccountAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub


    End Class


    Friend Class RoundedSum
        Public Total As Double
        Public Owner As AR_IN


        ''' <summary>
        ''' AddAmount and AddAccountAmount add gross amounts, and AddNetAmount and AddNetAccountAmount
        ''' add net amounts, for item and GL lines.
        ''' </summary>
        Public Sub AddAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddNetAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddNetAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

    End Class

    Friend Class OtherRoundedSum
        Public Total As Double
        Public Owner As AR_IN


        ''' <summary>
        ''' AddAmount and AddAccountAmount add gross amounts, and AddNetAmount and AddNetAccountAmount
        ''' add net amounts, for item and GL lines.
        ''' </summary>
        Public Sub AddAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddNetAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddNetAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class


End Class
