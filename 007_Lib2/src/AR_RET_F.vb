' Helper classes nested in the AR_RET form each walk grid rows one call at a time and keep running
' state in their public fields between calls. So a caller sets the fields, calls a method once per
' row in grid order, then reads the results. DetailWriter works out each return line's VAT and
' WHT, converts values to the home currency and appends a detail row to the form's Ds.Tables(0).
' DiscountSpread spreads a discount percent over the rows, and the last row in its list takes what
' is left. The sum classes total amount and discount columns, rounding as they go.
Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    Partial Friend Class DetailState
        ' The other half of this closure: the return id, the foreign VAT and WHT still to place
        ' with the rows that take the remainder, the rate, the functional amounts still to place,
        ' and the form.
        Public Num As String
        Public VatLeft, WhtLeft As Double
        Public LastVatRow, LastWhtRow As DataGridViewRow
        Public Rate, DiscFunLeft, VatFunLeft, WhtFunLeft As Double
        Public Owner As AR_RET
        Partial Friend Class DetailWriter
            ''' <summary>
            ''' Rows with no line number are numbered upward from this value, so it should start at
            ''' the highest number already used or new numbers can repeat existing ones.
            ''' </summary>
            Public LastLine As Integer
            Public State As AR_RET.DetailState

            ''' <summary>
            ''' Called once per grid row with the same State. It sets the row's tax rates and
            ''' amounts, fills a blank line number, converts values to the home currency at
            ''' State.Rate, lowers the running balances in State and adds one row to Ds.Tables(0).
            ''' </summary>
            Public Sub AddReturnRow(ByVal r As DataGridViewRow)
                Dim DiscFun As Double
                Dim CostFun As Double
                Dim VatFun As Double
                Dim Cost2Fun As Double
                Dim AmtFun As Double
                Dim WhtFun As Double

                ' When Owner.Tax_Bf_Disc is true, tax is charged on the gross amount in cell 8.
                ' Otherwise it is charged on cell 8 less the discount in cell 10, rounded to 2
                ' places; for example 500 less 50 gives a base of 450.
                Dim Base As Double = If(State.Owner.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR), 2))

                Dim WhtAmt, VatPer, WhtPer, VatAmt As Double

                ' A zero base gives no VAT or WHT, even on the row meant to take the remainder.
                ' This also keeps the remainder rows from dividing by zero when they work back
                ' their rate.
                If Base = 0 Then
                    VatPer = 0
                    VatAmt = 0
                    WhtPer = 0
                    WhtAmt = 0
                Else
                    ' When no LastWhtRow is set, no row gets WHT. Otherwise only rows whose WHT
                    ' cell is true do.
                    If Not IsNothing(State.LastWhtRow) And ToBoolean(r.Cells("WHT").Value) = True Then
                        If r.Index = State.LastWhtRow.Index Then
                            ' The rate is worked back from the amount, rounded to P_DEC_PER_SYS;
                            ' for example 30 left on a base of 1500 gives 2. WhtLeft is not
                            ' reduced here, so this row is expected to be the last WHT row
                            ' processed.
                            WhtPer = ToDouble(State.WhtLeft * 100 / Base, P_DEC_PER_SYS)
                            WhtAmt = State.WhtLeft
                        Else
                            ' Rows other than the remainder row use the flat rate typed in the
                            ' form's TXT_HIDE(2). VAT uses TXT_HIDE(1) in the same way.
                            WhtPer = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            WhtAmt = ToDouble((WhtPer / 100) * Base, State.Owner.P_DEC_AMT_FOR)
                            ' WhtLeft is reduced by each row's share so that the last row can absorb
                            ' the rounding difference.
                            State.WhtLeft = ToDouble(State.WhtLeft - (WhtAmt), State.Owner.P_DEC_AMT_FOR)
                        End If
                    Else
                        WhtPer = 0
                        WhtAmt = 0
                    End If

                    ' VAT is worked out after WHT because its base includes WhtAmt. A base of 1000
                    ' with 2% WHT gives 20, and 7% VAT is then charged on 1020, giving 71.4.
                    If Not IsNothing(State.LastVatRow) And ToBoolean(r.Cells("VAT").Value) = True Then
                        If r.Index = State.LastVatRow.Index Then
                            ' Like the WHT row above, this row takes the VAT still left in VatLeft and
                            ' works its rate back from it.
                            VatPer = ToDouble(State.VatLeft * 100 / (Base + WhtAmt), P_DEC_PER_SYS)
                            VatAmt = State.VatLeft
                        Else
                            VatPer = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            VatAmt = ToDouble((VatPer / 100) * (Base + WhtAmt), State.Owner.P_DEC_AMT_FOR)
                            State.VatLeft = ToDouble(State.VatLeft - (VatAmt), State.Owner.P_DEC_AMT_FOR)
                        End If

                    Else
                        VatPer = 0
                        VatAmt = 0
                    End If
                End If

                ' Only rows without a line number get the next value of the running counter LastLine.
                ' Existing numbers are kept.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    LastLine += 1
                    r.Cells("Line").Value = LastLine
                End If

                ' Values are converted to the home currency at Rate. Unit prices use cost
                ' precision and amounts use amount precision.
                CostFun = ToDouble(ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_COST_FUN)

                Cost2Fun = ToDouble(ToDouble(r.Cells(22).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_COST_FUN)
                ' Each foreign value is rounded before it is multiplied and again after it. An
                ' amount of 100 at a Rate of 35.5 gives 3550 at P_DEC_AMT_FUN.
                AmtFun = ToDouble(ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                DiscFun = ToDouble(ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)

                VatFun = ToDouble(VatAmt * State.Rate, State.Owner.P_DEC_AMT_FUN)

                WhtFun = ToDouble(WhtAmt * State.Rate, State.Owner.P_DEC_AMT_FUN)

                ' Each row's converted discount, VAT and WHT come off the home-currency balances
                ' in State. After the last row, each balance holds its starting value less the sum
                ' of the rows.
                State.DiscFunLeft = ToDouble(State.DiscFunLeft - DiscFun, State.Owner.P_DEC_AMT_FUN)
                State.VatFunLeft = ToDouble(State.VatFunLeft - VatFun, State.Owner.P_DEC_AMT_FUN)
                State.WhtFunLeft = ToDouble(State.WhtFunLeft - WhtFun, State.Owner.P_DEC_AMT_FUN)

                ' Rows.Add with an object array fills columns by position, so this order must
                ' match the column order of Ds.Tables(0). The third value is the grid position
                ' plus one, separate from the Line cell. The lot value is 0 whenever the Lot
                ' Number cell is blank.
                State.Owner.Ds.Tables(0).Rows.Add(New Object() {State.Num, ToDouble(r.Cells(22).Value, State.Owner.P_DEC_COST_FOR), _
                                                  (r.Index + 1), r.Cells(0).Value, r.Cells(2).Value, _
                                                        r.Cells(3).Value, r.Cells(4).Value, _
                                                         r.Cells(5).Value, ToDouble(r.Cells(6).Value, State.Owner.P_DEC_QTY_FUN), _
                                                          ToDouble(r.Cells(7).Value, State.Owner.P_DEC_COST_FOR), ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR), _
                                                           ToDouble(r.Cells(9).Value, P_DEC_PER_SYS), ToDouble(r.Cells(10).Value, State.Owner.P_DEC_AMT_FOR), _
                                                            VatPer, VatAmt, _
                                                             WhtPer, WhtAmt, _
                                                              ToDouble(r.Cells(11).Value, State.Owner.P_DEC_AMT_FOR), _
                                                               ToDouble(r.Cells(12).Value, State.Owner.P_DEC_QTY_FUN), ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value), _
                                                                r.Cells(19).Value, r.Cells("Line").Value, _
                                                                 r.Cells("Num").Value, _
                                                                 CostFun, _
                                                                 Cost2Fun, AmtFun, DiscFun, VatFun, WhtFun, _
                                                                 ToDouble(AmtFun - DiscFun, State.Owner.P_DEC_AMT_FUN), If(NullOK(r.Cells("Lot Number").Value) = "", 0, ToDouble(r.Cells("Lot").Value, 0)), _
                                                                  NullOK(r.Cells(25).Value), ToDouble(r.Cells(26).Value, 0), _
                                                                  ToDouble(r.Cells(27).Value, 0)})

            End Sub

        End Class

    End Class
    ''' <summary>
    ''' Spreads one discount percent over a list of grid rows. Each row is discounted at DiscPercent
    ''' and DiscRemaining is reduced by that amount, so the last row in RowList takes whatever is
    ''' left.
    ''' </summary>
    Friend Class DiscountSpread
        Public DiscPercent As Double
        Public ExcludedItems As DataTable
        Public RowIndex As Integer
        Public RowList As List(Of DataGridViewRow)
        Public DiscRemaining As Double
        Public SaleType As String
        Public Owner As AR_RET

        ''' <summary>
        ''' RowIndex counts every call, so this must be called once per row in RowList order.
        ''' </summary>
        Public Sub ApplyDiscount(ByVal r As DataGridViewRow)
            Dim d As Double
            ' For the item sale type the base is the amount in cell 8; for the GL account type it
            ' is cell 4. Any other SaleType leaves d at 0, so every row gets no discount.
            Select Case SaleType
                Case Is = "General Item Sale"
                    d = ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
                Case Is = "Apply to GL Account"
                    d = ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            End Select
            If d = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            ElseIf Not IsNothing(ExcludedItems.Rows.Find(r.Cells(0).Value)) Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            ElseIf RowIndex = RowList.Count - 1 Then
                ' For example, with 10% to spread as 55 over rows of 200 and 350, the first row
                ' takes 20 and leaves 35. The last row then takes 35, and 35 * 100 / 350 gives
                ' 10%.
                r.Cells("Disc %").Value = ToDouble(DiscRemaining * 100 / d, P_DEC_PER_SYS)
                r.Cells("Disc").Value = DiscRemaining
            Else
                r.Cells("Disc %").Value = DiscPercent
                r.Cells("Disc").Value = ToDouble((DiscPercent / 100) * d, Owner.P_DEC_AMT_FOR)
                ' The remaining balance is rounded to 2 places, not to P_DEC_AMT_FOR.
                DiscRemaining = ToDouble(DiscRemaining - (ToDouble(r.Cells("Disc").Value, Owner.P_DEC_AMT_FOR)), 2)
            End If
            ' The net after discount is written back to the grid, into cell 11 for item rows and
            ' cell 7 for GL account rows.
            Select Case SaleType
                Case Is = "General Item Sale"
                    'Sales Amount
                    r.Cells(11).Value = ToDouble(d - r.Cells("Disc").Value, 2)
                Case Is = "Apply to GL Account"

                    r.Cells(7).Value = ToDouble(d - r.Cells("Disc").Value, 2)

                    'GL Account Amouunt
            End Select
            RowIndex += 1

        End Sub


    End Class
    ''' <summary>
    ''' Adds the amount (cell 8) and discount (cell 10) of each row. Each term is rounded, but the
    ''' running totals are not rounded again.
    ''' </summary>
    Friend Class AmountAndDiscSums
        Public TotalDisc As Double
        Public TotalAmount As Double
        Public Owner As AR_RET

        Public Sub SumRow(ByVal r As DataGridViewRow)
            TotalAmount += ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            TotalDisc += ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR)

        End Sub

    End Class
    ''' <summary>
    ''' Keeps two separate totals that a caller can fill from different sets of rows. Each total is
    ''' rounded to P_DEC_AMT_FOR after every add.
    ''' </summary>
    Friend Class RoundedSums
        Public Total As Double
        Public OtherTotal As Double
        Public Owner As AR_RET

        Public Sub AddAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddOtherAmount(ByVal r As DataGridViewRow)
            OtherTotal = ToDouble(OtherTotal + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        ''' <summary>
        ''' The net version adds cell 8 less the discount in cell 10.
        ''' </summary>
        Public Sub AddNetAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddOtherNetAmount(ByVal r As DataGridViewRow)
            OtherTotal = ToDouble(OtherTotal + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

    End Class
    ''' <summary>
    ''' Totals only rows that pass IsIncluded, leaving out excluded items.
    ''' </summary>
    Friend Class IncludedSum
        Public ExcludedItems As DataTable
        Public Total As Double
        Public Owner As AR_RET

        ''' <summary>
        ''' Leaves out the grid's empty new-row placeholder and any row whose cell 0 key is in
        ''' ExcludedItems.
        ''' </summary>
        Public Function IsIncluded(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(ExcludedItems.Rows.Find(r.Cells(0).Value))
        End Function
        Public Sub AddAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
        ''' <summary>
        ''' GL account rows keep their amount in cell 4 instead of cell 8.
        ''' </summary>
        Public Sub AddAccountAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class
    ''' <summary>
    ''' Rounded running total with gross and net forms. Item rows use cells 8 and 10, and GL account
    ''' rows use cells 4 and 6.
    ''' </summary>
    Friend Class RoundedSum
        Public Total As Double

        Public Owner As AR_RET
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
    ''' <summary>
    ''' Has the same methods as RoundedSum as a separate type, so a second total can be kept beside
    ''' the first.
    ''' </summary>
    Friend Class OtherRoundedSum

        Public Total As Double

        Public Owner As AR_RET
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

    ''' <summary>
    ''' Ids for the form's controls and lookups. T_ID to T_TI take the values 0 to 16 in order.
    ''' </summary>
    Public Enum CTRL_KEYPRESS As Integer
        T_ID
        T_CUS
        T_EMP
        T_PRI_COD
        T_TERM
        T_CLA
        T_SA
        T_PUR
        T_CLA_DET
        T_ITE
        T_LOC
        T_ITE_UOM
        T_ACC_DET
        T_AC
        T_TC
        T_TC_DET
        T_TI
        ''' <summary>
        ''' These names reuse values from the first group, and T_PUR, T_TC and T_TI have no such
        ''' name. A value converted back to text with ToString may show either name.
        ''' </summary>
        H_AR_RET = T_ID
        CUS_ID = T_CUS
        EMP_ID = T_EMP
        PRI_COD = T_PRI_COD
        TER_CUS = T_TERM
        CLA_ID = T_CLA
        SA_ID = T_SA
        ITE_ID = T_ITE
        ACC_ID = T_ACC_DET
        LOC_ID = T_LOC
        CLA_ITE = T_CLA_DET
        UOM_ID = T_ITE_UOM
        AC_COS = T_AC
        TAX_COD = T_TC_DET
    End Enum
End Class
