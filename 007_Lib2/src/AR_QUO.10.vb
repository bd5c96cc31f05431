Imports CustomClass.CustomModule

Partial Public Class AR_QUO
    Inherits Form

    Enum CTRL_KEYPRESS
        T_ID = 0
        T_CUS = 1
        T_EMP = 2
        T_PRI_COD = 3
        T_TERM = 4
        T_CLA = 5
        T_CLA_DET = 6
        T_SA = 7
        T_ITE = 8
        T_LOC = 9
        T_ITE_UOM = 10
        T_ACC_DET = 11
    End Enum

#Region "Constant_Load"

    Partial Friend Class bm

        Partial Friend Class bn
            Public ael As Integer
            Public aem As AR_QUO.bm

            Sub AddDetailRow(ByVal r As DataGridViewRow)

                ' The tax base is the gross amount when Tax_Bf_Disc is set, otherwise gross
                ' minus discount rounded to 2 places. Example: gross 1000 with discount 50
                ' gives 1000 with the flag and 950 without it.
                Dim baseAmt As Double = If(aem.aek.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, aem.aek.P_DEC_AMT_FOR), ToDouble(ToDouble(r.Cells(8).Value, aem.aek.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, aem.aek.P_DEC_AMT_FOR), 2))
                Dim vatAmt, whtAmt, discFun As Double
                Dim vatPct, otherCostFun, amtFun As Double
                Dim costFun, vatAmtFun, whtAmtFun As Double
                Dim whtPct As Double
                Dim isWhtLast As Boolean
                Dim isVatLast As Boolean
                ' A zero base gives zero rates and amounts. It keeps the percentage divisions
                ' below from dividing by zero and takes nothing from aem.aed or aem.aec.
                If baseAmt = 0 Then
                    vatPct = 0
                    vatAmt = 0
                    whtPct = 0
                    whtAmt = 0
                Else
                    ' A WHT row other than the one matching aem.aef gets the rate from
                    ' TXT_HIDE(2), and its rounded amount is subtracted from aem.aed. The
                    ' matching row takes whatever is left, so the rounded line amounts add
                    ' back to the starting value. That only holds if the matching row comes
                    ' after every other WHT row.
                    If Not IsNothing(aem.aef) And r.Cells("WHT").Value = True Then
                        isWhtLast = r.Index = aem.aef.Index
                        If isWhtLast Then
                            ' The rate is worked back from the remainder. Example: 12.35 left
                            ' on a base of 1000 gives 1.235, rounded to P_DEC_PER_SYS.
                            whtPct = ToDouble(aem.aed * 100 / baseAmt, P_DEC_PER_SYS)
                            whtAmt = aem.aed
                        Else
                            whtPct = ToDouble(aem.aek.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmt = ToDouble(whtPct / 100 * baseAmt, aem.aek.P_DEC_AMT_FOR)
                            aem.aed = ToDouble(aem.aed - whtAmt, aem.aek.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPct = 0
                        whtAmt = 0
                    End If

                    ' VAT uses the same remainder scheme with aem.aec and aem.aee. Its base
                    ' includes whtAmt, so this block must stay after the WHT block. Example:
                    ' base 1000 and WHT 30 at 7% give 72.10.
                    If Not IsNothing(aem.aee) And r.Cells("VAT").Value = True Then
                        isVatLast = r.Index = aem.aee.Index
                        If isVatLast Then
                            vatPct = ToDouble(aem.aec * 100 / (baseAmt + whtAmt), P_DEC_PER_SYS)
                            vatAmt = aem.aec
                        Else
                            vatPct = ToDouble(aem.aek.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmt = ToDouble(vatPct / 100 * (baseAmt + whtAmt), aem.aek.P_DEC_AMT_FOR)
                            aem.aec = ToDouble(aem.aec - vatAmt, aem.aek.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPct = 0
                        vatAmt = 0
                    End If

                End If
                ' Only rows whose Line is empty or zero get a number, and existing numbers are
                ' kept. ael keeps counting across calls on this instance.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    ael = ael + 1
                    r.Cells("Line").Value = ael
                End If
                ' Each value is multiplied by aem.aeg and rounded with the FUN decimal
                ' settings. Example: 100.00 × 35.5 gives 3550.00.
                costFun = ToDouble(ToDouble(r.Cells(7).Value, aem.aek.P_DEC_COST_FOR) * aem.aeg, aem.aek.P_DEC_COST_FUN)
                otherCostFun = ToDouble(ToDouble(r.Cells(18).Value, aem.aek.P_DEC_COST_FOR) * aem.aeg, aem.aek.P_DEC_COST_FUN)

                amtFun = ToDouble(ToDouble(r.Cells(8).Value, aem.aek.P_DEC_COST_FOR) * aem.aeg, CInt(aem.aek.P_DEC_AMT_FUN))
                discFun = ToDouble(ToDouble(r.Cells(10).Value, aem.aek.P_DEC_COST_FOR) * aem.aeg, CInt(aem.aek.P_DEC_AMT_FUN))

                vatAmtFun = ToDouble(vatAmt * aem.aeg, CInt(aem.aek.P_DEC_AMT_FUN))
                whtAmtFun = ToDouble(whtAmt * aem.aeg, CInt(aem.aek.P_DEC_AMT_FUN))

                ' These running values go down for every row, including zero-base rows, which
                ' subtract zero VAT and WHT.
                aem.aeh = ToDouble(aem.aeh - discFun, CInt(aem.aek.P_DEC_AMT_FUN))
                aem.aei = ToDouble(aem.aei - vatAmtFun, CInt(aem.aek.P_DEC_AMT_FUN))
                aem.aej = ToDouble(aem.aej - whtAmtFun, CInt(aem.aek.P_DEC_AMT_FUN))

                ' The array order must match the column order of Ds.Tables(0). The second
                ' value is the 1-based grid position and does not depend on Line. The last
                ' value is the converted amount minus the converted discount.
                aem.aek.Ds.Tables(0).Rows.Add(New Object() {aem.aeb, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, ToDouble(r.Cells(6).Value, aem.aek.P_DEC_QTY_FOR),
                                                        ToDouble(r.Cells(7).Value, aem.aek.P_DEC_COST_FOR), ToDouble(r.Cells(8).Value, CInt(aem.aek.P_DEC_AMT_FOR)), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS),
                                                        ToDouble(r.Cells(10).Value, CInt(aem.aek.P_DEC_AMT_FOR)), vatPct, vatAmt, whtPct, whtAmt, ToDouble(r.Cells(11).Value, CInt(aem.aek.P_DEC_AMT_FOR)),
                                                        ToDouble(r.Cells(12).Value, aem.aek.P_DEC_QTY_FOR), ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value), ToDouble(r.Cells(15).Value, aem.aek.P_DEC_QTY_FOR),
                                                        ToDouble(r.Cells(16).Value, aem.aek.P_DEC_QTY_FOR), ToDouble(r.Cells("Line").Value, 2), ToDouble(r.Cells(18).Value, aem.aek.P_DEC_COST_FOR), costFun, otherCostFun, amtFun, discFun, vatAmtFun, whtAmtFun, ToDouble(amtFun - discFun, CInt(aem.aek.P_DEC_AMT_FUN))})

            End Sub
        End Class

    End Class

    ''' <summary>
    ''' Spreads a document discount over rows in call order. The call made when RowIndex equals
    ''' GridRows.Count - 1 takes RemainingDisc, so the line discounts add up to the total.
    ''' </summary>
    Friend Class DiscountSpreader
        Public DiscPercent As Double
        Public ExcludedItems As DataTable
        Public RowIndex As Integer
        Public GridRows As List(Of DataGridViewRow)
        Public RemainingDisc As Double
        Public DocType As String
        Public Owner As AR_QUO

        Sub ApplyRowDiscount(ByVal r As DataGridViewRow)
            Dim lineAmt As Double
            ' Any other DocType leaves lineAmt at 0, so the row gets no discount.
            Select Case DocType
                Case "General Item Sale"
                    lineAmt = ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    lineAmt = ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            End Select
            If lineAmt = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' Rows.Find needs a primary key on ExcludedItems.
                If Not IsNothing(ExcludedItems.Rows.Find(r.Cells(0).Value)) Then
                    r.Cells("Disc %").Value = 0.0
                    r.Cells("Disc").Value = 0.0
                Else
                    ' Example: a discount of 100 at 10% over lines of 333.33, 333.33 and
                    ' 333.34 gives 33.33, 33.33 and 33.34.
                    If RowIndex = GridRows.Count - 1 Then
                        r.Cells("Disc %").Value = ToDouble(RemainingDisc * 100 / lineAmt, P_DEC_PER_SYS)
                        r.Cells("Disc").Value = RemainingDisc
                    Else
                        r.Cells("Disc %").Value = DiscPercent
                        r.Cells("Disc").Value = ToDouble(DiscPercent / 100 * lineAmt, CInt(Owner.P_DEC_AMT_FOR))
                        RemainingDisc = ToDouble(RemainingDisc - ToDouble(r.Cells("Disc").Value, CInt(Owner.P_DEC_AMT_FOR)), 2)
                    End If
                End If
            End If
            Select Case DocType
                Case "General Item Sale"
                    ' The net is written for every row, including excluded and zero rows,
                    ' where it equals the line amount.
                    r.Cells(11).Value = ToDouble(lineAmt - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(lineAmt - r.Cells("Disc").Value, 2)
            End Select
            ' RowIndex advances for skipped rows too, so it tracks the position in GridRows
            ' and not the number of discounted rows.
            RowIndex = RowIndex + 1
        End Sub
    End Class

    ''' <summary>
    ''' Item rows read amount and discount from columns 8 and 10, and account rows from 4 and 6.
    ''' The running totals here are not re-rounded after each addition.
    ''' </summary>
    Friend Class AmountDiscountTotals
        Public DiscTotal As Double
        Public AmountTotal As Double
        Public Owner As AR_QUO

        Sub AddItemRow(ByVal r As DataGridViewRow)

            AmountTotal = AmountTotal + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR))
            DiscTotal = DiscTotal + ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR))

        End Sub

        Sub AddAccountRow(ByVal r As DataGridViewRow)

            AmountTotal = AmountTotal + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR))
            DiscTotal = DiscTotal + ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR))

        End Sub
    End Class

    ''' <summary>
    ''' Each total is re-rounded to P_DEC_AMT_FOR after every addition. The Net variants add
    ''' amount minus discount.
    ''' </summary>
    Friend Class TwoAmountTotals
        Public FirstTotal As Double
        Public SecondTotal As Double
        Public Owner As AR_QUO

        Sub AddItemAmountToFirst(ByVal r As DataGridViewRow)
            FirstTotal = ToDouble(FirstTotal + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddItemAmountToSecond(ByVal r As DataGridViewRow)
            SecondTotal = ToDouble(SecondTotal + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmountToFirst(ByVal r As DataGridViewRow)
            FirstTotal = ToDouble(FirstTotal + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmountToSecond(ByVal r As DataGridViewRow)
            SecondTotal = ToDouble(SecondTotal + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddItemNetToFirst(ByVal r As DataGridViewRow)
            FirstTotal = ToDouble(FirstTotal + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddItemNetToSecond(ByVal r As DataGridViewRow)
            SecondTotal = ToDouble(SecondTotal + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountNetToFirst(ByVal r As DataGridViewRow)
            FirstTotal = ToDouble(FirstTotal + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountNetToSecond(ByVal r As DataGridViewRow)
            SecondTotal = ToDouble(SecondTotal + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class UnlistedAmountTotal
        Public ListedItems As DataTable
        Public Total As Double
        Public Owner As AR_QUO

        ''' <summary>
        ''' The new-row placeholder is never counted. Rows.Find needs a primary key on
        ''' ListedItems.
        ''' </summary>
        Function IsUnlisted(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(ListedItems.Rows.Find(r.Cells(0).Value))
        End Function

        Sub AddItemAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class AmountTotal
        Public Total As Double
        Public Owner As AR_QUO

        Sub AddItemAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddItemNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class SecondAmountTotal
        Public Total As Double
        Public Owner As AR_QUO

        Sub AddItemAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddItemNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(Owner.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(Owner.P_DEC_AMT_FOR)), CInt(Owner.P_DEC_AMT_FOR))
        End Sub
    End Class

#End Region

End Class
