Imports CustomClass.CustomModule

Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' What Insert_Detail hands to DcDefTrans: the form, the order id, the rate, and the header
    ''' discount, VAT and WHT in functional currency. Each line takes its share off Disc, VAT and
    ''' WHT; what is left goes onto the last line. Seq is the last line number used.
    ''' </summary>
    Friend Class Generic_Detail
        Public FRM As AR_SO
        Public ID As String
        Public Rate As Double
        Public Disc As Double
        Public VAT As Double
        Public WHT As Double
        Public Seq As Integer
    End Class

    ''' <summary>
    ''' Writes one "General Item Sale" line of the grid into Ds.Tables(0), in the column order of
    ''' the sales document detail: id, position, item, columns 2 to 5, quantity, price, amount,
    ''' discount % and amount, VAT % and amount, ST % and amount, net, then the functional-currency
    ''' figures.
    ''' </summary>
    Friend Class DcDefTrans
        Public Master As Generic_Detail

        Sub INV(ByVal r As DataGridViewRow)
            With Master.FRM
                ' Tax is figured on the amount, or on the amount less the line discount.
                Dim Base As Double = ToDouble(r.Cells(8).Value, .P_DEC_AMT_FOR)
                If Not .Tax_Bf_Disc Then Base = ToDouble(Base - ToDouble(r.Cells(10).Value, .P_DEC_AMT_FOR), .P_DEC_AMT_FOR)
                ' ST comes first, because the VAT base includes it (as in Calculate_Tax).
                Dim WhtPer As Double = If(ToBoolean(r.Cells("WHT").Value), ToDouble(.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), 0)
                Dim WhtAmt As Double = ToDouble(WhtPer / 100 * Base, .P_DEC_AMT_FOR)
                Dim VatPer As Double = If(ToBoolean(r.Cells("VAT").Value), ToDouble(.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), 0)
                Dim VatAmt As Double = ToDouble(VatPer / 100 * (Base + WhtAmt), .P_DEC_AMT_FOR)

                ' Lines without a number get the next one; numbered lines keep theirs.
                If ToDouble(r.Cells("Line").Value, 0) = 0 Then
                    Master.Seq += 1
                    r.Cells("Line").Value = Master.Seq
                End If

                Dim CostFun As Double = ToDouble(ToDouble(r.Cells(7).Value, .P_DEC_COST_FOR) * Master.Rate, .P_DEC_COST_FUN)
                Dim Cost2Fun As Double = ToDouble(ToDouble(r.Cells(18).Value, .P_DEC_COST_FOR) * Master.Rate, .P_DEC_COST_FUN)
                Dim AmtFun As Double = ToDouble(ToDouble(r.Cells(8).Value, .P_DEC_AMT_FOR) * Master.Rate, .P_DEC_AMT_FUN)
                Dim DiscFun As Double = ToDouble(ToDouble(r.Cells(10).Value, .P_DEC_AMT_FOR) * Master.Rate, .P_DEC_AMT_FUN)
                Dim VatFun As Double = ToDouble(VatAmt * Master.Rate, .P_DEC_AMT_FUN)
                Dim WhtFun As Double = ToDouble(WhtAmt * Master.Rate, .P_DEC_AMT_FUN)
                Master.Disc = ToDouble(Master.Disc - DiscFun, .P_DEC_AMT_FUN)
                Master.VAT = ToDouble(Master.VAT - VatFun, .P_DEC_AMT_FUN)
                Master.WHT = ToDouble(Master.WHT - WhtFun, .P_DEC_AMT_FUN)

                .Ds.Tables(0).Rows.Add(New Object() {Master.ID, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value,
                                                     ToDouble(r.Cells(6).Value, .P_DEC_QTY_FOR), ToDouble(r.Cells(7).Value, .P_DEC_COST_FOR), ToDouble(r.Cells(8).Value, .P_DEC_AMT_FOR),
                                                     ToDouble(r.Cells(9).Value, P_DEC_PER_SYS), ToDouble(r.Cells(10).Value, .P_DEC_AMT_FOR), VatPer, VatAmt, WhtPer, WhtAmt,
                                                     ToDouble(r.Cells(11).Value, .P_DEC_AMT_FOR), ToDouble(r.Cells(12).Value, .P_DEC_QTY_FOR), ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value),
                                                     ToDouble(r.Cells(15).Value, .P_DEC_QTY_FOR), ToDouble(r.Cells(16).Value, .P_DEC_QTY_FOR), ToDouble(r.Cells("Line").Value, 0),
                                                     ToDouble(r.Cells(18).Value, .P_DEC_COST_FOR), CostFun, Cost2Fun, AmtFun, DiscFun, VatFun, WhtFun, ToDouble(AmtFun - DiscFun, .P_DEC_AMT_FUN)})
            End With
        End Sub

        ''' <summary>
        ''' An "Apply to GL Account" line (account 0, description 2, class 3, amount 4, discount 5-6,
        ''' net 7, VAT 8, ST 9) in the same columns, as one unit of its amount.
        ''' </summary>
        Sub GL(ByVal r As DataGridViewRow)
            With Master.FRM
                Dim Base As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), .P_DEC_AMT_FOR)
                Dim WhtPer As Double = If(ToBoolean(r.Cells(9).Value), ToDouble(.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), 0)
                Dim WhtAmt As Double = ToDouble(WhtPer / 100 * Base, .P_DEC_AMT_FOR)
                Dim VatPer As Double = If(ToBoolean(r.Cells(8).Value), ToDouble(.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), 0)
                Dim VatAmt As Double = ToDouble(VatPer / 100 * (Base + WhtAmt), .P_DEC_AMT_FOR)
                If ToDouble(r.Cells("Line").Value, 0) = 0 Then Master.Seq += 1 : r.Cells("Line").Value = Master.Seq
                Dim AmtFun As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) * Master.Rate, .P_DEC_AMT_FUN)
                Dim DiscFun As Double = ToDouble(ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR) * Master.Rate, .P_DEC_AMT_FUN)
                Dim VatFun As Double = ToDouble(VatAmt * Master.Rate, .P_DEC_AMT_FUN), WhtFun As Double = ToDouble(WhtAmt * Master.Rate, .P_DEC_AMT_FUN)
                Master.Disc = ToDouble(Master.Disc - DiscFun, .P_DEC_AMT_FUN) : Master.VAT = ToDouble(Master.VAT - VatFun, .P_DEC_AMT_FUN) : Master.WHT = ToDouble(Master.WHT - WhtFun, .P_DEC_AMT_FUN)
                .Ds.Tables(0).Rows.Add(New Object() {Master.ID, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1, ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR), ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR),
                                                     ToDouble(r.Cells(5).Value, P_DEC_PER_SYS), ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), VatPer, VatAmt, WhtPer, WhtAmt, ToDouble(r.Cells(7).Value, .P_DEC_AMT_FOR), 0,
                                                     ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), 0, 0, ToDouble(r.Cells("Line").Value, 0), 0, AmtFun, 0, AmtFun, DiscFun, VatFun, WhtFun, ToDouble(AmtFun - DiscFun, .P_DEC_AMT_FUN)})
            End With
        End Sub
    End Class

    ''' <summary>
    ''' The base the discount, VAT and ST dialogs of B_DISC_Click work on. The Delegate_ filters
    ''' pick the lines that take part; the other Delegate_ subs add a line to total. Items listed in
    ''' NoDiscItems (tin_no_disc = 1, keyed by id) take no discount and are left out of its base.
    ''' </summary>
    Friend Class TMP_HEADER_FIRST_VARIABLE
        Public NoDiscItems As DataTable
        Public total As Double

        Function Delegate_DISC(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow
        End Function

        Function Delegate_DGV_VAT(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow AndAlso ToBoolean(r.Cells("VAT").Value)
        End Function

        Function Delegate_DGV_WHT(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow AndAlso ToBoolean(r.Cells("WHT").Value)
        End Function

        ''' <summary>Item lines: the amount (column 8) of a discountable item; others lose their discount.</summary>
        Sub Delegate_DGV_DISC(ByVal r As DataGridViewRow)
            If IsNothing(NoDiscItems.Rows.Find(r.Cells(0).Value)) Then
                total += ToDouble(r.Cells(8).Value)
            Else
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            End If
        End Sub

        ''' <summary>Account lines: the amount (column 4).</summary>
        Sub Delegate_DGV_DISC_ACC(ByVal r As DataGridViewRow)
            total += ToDouble(r.Cells(4).Value)
        End Sub

        ''' <summary>Item line before discount: the amount.</summary>
        Sub Delegate_DGV_WHT_VAT_ITE_BD(ByVal r As DataGridViewRow)
            total += ToDouble(r.Cells(8).Value)
        End Sub

        ''' <summary>Item line after discount: the amount less the line discount (column 10).</summary>
        Sub Delegate_DGV_WHT_VAT_ITE_AD(ByVal r As DataGridViewRow)
            total += ToDouble(r.Cells(8).Value) - ToDouble(r.Cells(10).Value)
        End Sub

        ''' <summary>Account line before discount: the amount.</summary>
        Sub Delegate_DGV_WHT_VAT_BD(ByVal r As DataGridViewRow)
            total += ToDouble(r.Cells(4).Value)
        End Sub

        ''' <summary>Account line after discount: the amount less the line discount (column 6).</summary>
        Sub Delegate_DGV_WHT_VAT_AD(ByVal r As DataGridViewRow)
            total += ToDouble(r.Cells(4).Value) - ToDouble(r.Cells(6).Value)
        End Sub
    End Class

    ''' <summary>
    ''' One line of the loaded order into the grid. DORVOLIO_PRO_LOAD_DETAIL returns the columns in
    ''' the grid's order, so the row goes in by position.
    ''' </summary>
    Sub MyDefGrid(ByVal Row As DataRow)
        DGV.Rows.Add(Row.ItemArray)
    End Sub

End Class
