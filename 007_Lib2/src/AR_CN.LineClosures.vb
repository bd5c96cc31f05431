Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports CtrlGrd = CustomClass.CustomModule

Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    Partial Friend Class x
        ' The other half of this closure: the credit note id, the foreign VAT and WHT still to
        ' place with the rows that take the remainder, the rate, the functional amounts still to
        ' place, and the form.
        Public vz As String
        Public wa, wb As Double
        Public wc, wd As DataGridViewRow
        Public we, wf, wg, wh As Double
        Public wi As AR_CN
        Partial Friend Class z

            Public wm As Integer
            Public wn As AR_CN.x

            Sub sub32(ByVal r As DataGridViewRow)
                ' Summ is the tax base: the gross amount when tax is computed before discount,
                ' otherwise gross less the line discount.
                Dim Amt As Double = CtrlGrd.ToDouble(r.Cells(4).Value, wn.wi.P_DEC_AMT_FOR)
                Dim Summ As Double = If(wn.wi.Tax_Bf_Disc = True, Amt, CtrlGrd.ToDouble(Amt - CtrlGrd.ToDouble(r.Cells(6).Value, wn.wi.P_DEC_AMT_FOR), wn.wi.P_DEC_AMT_FOR))

                Dim P_VAT_PER As Double, P_WHT_PER As Double, P_VAT_AMT As Double, P_WHT_AMT As Double
                ' A zero base gets no tax, and the percent back-calculations below never divide by
                ' zero. If the remainder row has a zero base, its remainder stays in wb or wa
                ' unassigned.
                If Summ = 0 Then
                    P_VAT_PER = 0
                    P_VAT_AMT = 0
                    P_WHT_PER = 0
                    P_WHT_AMT = 0
                Else
                    ' wb holds the header WHT still to be assigned. Each other row takes its share
                    ' from it, and row wd takes what is left. Rows must reach wd after every other
                    ' WHT row, or the remainder is taken too early.
                    If Not IsNothing(wn.wd) And r.Cells("WHT").Value = True Then
                        If r.Index = wn.wd.Index Then
                            P_WHT_PER = CtrlGrd.ToDouble(wn.wb * 100 / Summ, CtrlGrd.P_DEC_PER_SYS)
                            P_WHT_AMT = wn.wb
                        Else
                            P_WHT_PER = CtrlGrd.ToDouble(wn.wi.TXT_HIDE(2).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                            P_WHT_AMT = CtrlGrd.ToDouble(P_WHT_PER / 100 * Summ, wn.wi.P_DEC_AMT_FOR)

                            wn.wb = CtrlGrd.ToDouble(wn.wb - P_WHT_AMT, wn.wi.P_DEC_AMT_FOR)
                        End If
                    Else
                        P_WHT_PER = 0
                        P_WHT_AMT = 0
                    End If

                    If Not IsNothing(wn.wc) And r.Cells("VAT").Value = True Then
                        If r.Index = wn.wc.Index Then
                            ' The VAT base includes this row's WHT, so WHT must be worked out
                            ' first. Example: Summ 100, WHT 3% gives 3.00, and VAT 7% on 103 gives
                            ' 7.21.
                            P_VAT_PER = CtrlGrd.ToDouble(wn.wa * 100 / (Summ + P_WHT_AMT), CtrlGrd.P_DEC_PER_SYS)
                            P_VAT_AMT = wn.wa
                        Else
                            ' Like WHT, each other row takes its VAT from the running remainder
                            ' wa, and row wc takes the rest so the line VAT adds up to the header
                            ' amount.
                            P_VAT_PER = CtrlGrd.ToDouble(wn.wi.TXT_HIDE(1).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                            P_VAT_AMT = CtrlGrd.ToDouble(P_VAT_PER / 100 * (Summ + P_WHT_AMT), wn.wi.P_DEC_AMT_FOR)

                            wn.wa = CtrlGrd.ToDouble(wn.wa - P_VAT_AMT, wn.wi.P_DEC_AMT_FOR)
                        End If
                    Else
                        P_VAT_PER = 0
                        P_VAT_AMT = 0
                    End If
                End If

                ' Rows without a line number get the next one after wm, so wm must start at the
                ' highest number already in use.
                If CtrlGrd.ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    wm += 1
                    r.Cells("Line").Value = wm
                End If

                ' The same cell is rounded once to cost decimals and once to amount decimals.
                ' After both are converted at rate we, their difference is stored as a rounding
                ' difference.
                Dim P_COST_FUN As Double = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(4).Value, wn.wi.P_DEC_COST_FOR) * wn.we, wn.wi.P_DEC_AMT_FUN)
                Dim P_AMT_FUN As Double = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(4).Value, wn.wi.P_DEC_AMT_FOR) * wn.we, wn.wi.P_DEC_AMT_FUN)

                Dim P_DISC_FUN As Double = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(6).Value, wn.wi.P_DEC_AMT_FOR) * wn.we, wn.wi.P_DEC_AMT_FUN)
                Dim P_VAT_AMT_FUN As Double = CtrlGrd.ToDouble(P_VAT_AMT * wn.we, wn.wi.P_DEC_AMT_FUN)
                Dim P_WHT_AMT_FUN As Double = CtrlGrd.ToDouble(P_WHT_AMT * wn.we, wn.wi.P_DEC_AMT_FUN)

                ' wf, wg and wh count down the local-currency discount, VAT and WHT still
                ' unassigned.
                wn.wf = CtrlGrd.ToDouble(wn.wf - P_DISC_FUN, wn.wi.P_DEC_AMT_FUN)
                wn.wg = CtrlGrd.ToDouble(wn.wg - P_VAT_AMT_FUN, wn.wi.P_DEC_AMT_FUN)
                wn.wh = CtrlGrd.ToDouble(wn.wh - P_WHT_AMT_FUN, wn.wi.P_DEC_AMT_FUN)


                With wn.wi
                    ' Values are added by position, so they must stay in the same order as the
                    ' columns of Ds.Tables(0).
                    .Ds.Tables(0).Rows.Add(wn.vz, _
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
            ''' An item line ("General Item Sale") as sub32 writes an account line: its share of the
            ''' header VAT and ST on its amount (cell 8, less its discount in cell 10 when tax comes
            ''' after discount), its home amounts, then the item, location, unit, FOC, lot and job
            ''' line, by column name.
            ''' </summary>
            Sub AddItemLine(ByVal r As DataGridViewRow)
                Dim F As AR_CN = wn.wi
                Dim Amt As Double = CtrlGrd.ToDouble(r.Cells(8).Value, F.P_DEC_AMT_FOR)
                Dim Disc As Double = CtrlGrd.ToDouble(r.Cells(10).Value, F.P_DEC_AMT_FOR)
                Dim Summ As Double = If(F.Tax_Bf_Disc, Amt, CtrlGrd.ToDouble(Amt - Disc, F.P_DEC_AMT_FOR))
                Dim WhtPer, WhtAmt, VatPer, VatAmt As Double
                ' As in sub32: each ticked line takes its share from what is left (wb, wa), the last
                ' ticked line (wd, wc) all that is left.
                If Summ <> 0 AndAlso wn.wd IsNot Nothing AndAlso CtrlGrd.ToBoolean(r.Cells("WHT").Value) Then
                    If r.Index = wn.wd.Index Then
                        WhtPer = CtrlGrd.ToDouble(wn.wb * 100 / Summ, CtrlGrd.P_DEC_PER_SYS) : WhtAmt = wn.wb
                    Else
                        WhtPer = CtrlGrd.ToDouble(F.TXT_HIDE(2).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                        WhtAmt = CtrlGrd.ToDouble(WhtPer / 100 * Summ, F.P_DEC_AMT_FOR)
                        wn.wb = CtrlGrd.ToDouble(wn.wb - WhtAmt, F.P_DEC_AMT_FOR)
                    End If
                End If
                If Summ <> 0 AndAlso wn.wc IsNot Nothing AndAlso CtrlGrd.ToBoolean(r.Cells("VAT").Value) Then
                    If r.Index = wn.wc.Index Then
                        VatPer = CtrlGrd.ToDouble(wn.wa * 100 / (Summ + WhtAmt), CtrlGrd.P_DEC_PER_SYS) : VatAmt = wn.wa
                    Else
                        VatPer = CtrlGrd.ToDouble(F.TXT_HIDE(1).Text.Trim, CtrlGrd.P_DEC_PER_SYS)
                        VatAmt = CtrlGrd.ToDouble(VatPer / 100 * (Summ + WhtAmt), F.P_DEC_AMT_FOR)
                        wn.wa = CtrlGrd.ToDouble(wn.wa - VatAmt, F.P_DEC_AMT_FOR)
                    End If
                End If
                If CtrlGrd.ToDouble(r.Cells("Line").Value, 2) = 0 Then wm += 1 : r.Cells("Line").Value = wm
                Dim D As DataRow = F.Ds.Tables(0).NewRow
                D("var_id") = wn.vz : D("int_line") = r.Index + 1 : D("int_lineno") = CtrlGrd.ToDouble(r.Cells("Line").Value, 0)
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
                ' Home amounts at rate we; wf, wg and wh count down the home discount, VAT and ST
                ' still to place, which the last line takes (Insert_Detail).
                D("dou_funprice") = CtrlGrd.ToDouble(CtrlGrd.ToDouble(r.Cells(7).Value, F.P_DEC_COST_FOR) * wn.we, F.P_DEC_COST_FUN)
                D("dou_funsub") = CtrlGrd.ToDouble(Amt * wn.we, F.P_DEC_AMT_FUN)
                D("dou_fundisdol") = CtrlGrd.ToDouble(Disc * wn.we, F.P_DEC_AMT_FUN)
                D("dou_funtaxdol") = CtrlGrd.ToDouble(VatAmt * wn.we, F.P_DEC_AMT_FUN)
                D("dou_funtaxdol1") = CtrlGrd.ToDouble(WhtAmt * wn.we, F.P_DEC_AMT_FUN)
                wn.wf = CtrlGrd.ToDouble(wn.wf - D("dou_fundisdol"), F.P_DEC_AMT_FUN)
                wn.wg = CtrlGrd.ToDouble(wn.wg - D("dou_funtaxdol"), F.P_DEC_AMT_FUN)
                wn.wh = CtrlGrd.ToDouble(wn.wh - D("dou_funtaxdol1"), F.P_DEC_AMT_FUN)
                F.Ds.Tables(0).Rows.Add(D)
            End Sub

        End Class

    End Class

    Friend Class aa

        Public wp, wt As Double, wq As DataTable
        Public wr As Integer
        Public ws As List(Of DataGridViewRow)
        Public wu As String
        Public wv As AR_CN

        ''' <summary>
        ''' Spreads the header discount percent wp across rows. The row at position ws.Count - 1
        ''' takes the remaining amount wt, so the line discounts add up to the header total.
        ''' </summary>
        Sub sub33(ByVal r As DataGridViewRow)

            Dim Amt As Double
            ' For any other wu value Amt stays 0, so the row gets no discount and its net cell is
            ' not written.
            Select Case wu
                Case "General Item Sale"
                    Amt = CtrlGrd.ToDouble(r.Cells(8).Value, wv.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    Amt = CtrlGrd.ToDouble(r.Cells(4).Value, wv.P_DEC_AMT_FOR)
            End Select
            If Amt = 0 Then
                r.Cells("Disc %").Value = 0R
                r.Cells("Disc").Value = 0R
            Else
                ' Rows whose key is found in wq get no discount and take no share of wt.
                If Not IsNothing(wq.Rows.Find(r.Cells(0).Value)) Then
                    r.Cells("Disc %").Value = 0R
                    r.Cells("Disc").Value = 0R
                Else
                    ' wr counts every call, discounted or not, so rows must be passed in the same
                    ' order as ws. If the last row gets no discount, the remainder in wt is never
                    ' assigned.
                    If wr = ws.Count - 1 Then
                        ' Example: 10% on 33.33, 33.33 and 33.34 with wt = 10.00. The first two
                        ' rows take 3.33 each, and the last takes 3.34 and shows about 10.02%.
                        r.Cells("Disc %").Value = CtrlGrd.ToDouble(wt * 100 / Amt, CtrlGrd.P_DEC_PER_SYS)
                        r.Cells("Disc").Value = wt
                    Else
                        r.Cells("Disc %").Value = wp
                        r.Cells("Disc").Value = CtrlGrd.ToDouble(wp / 100 * Amt, wv.P_DEC_AMT_FOR)
                        wt = CtrlGrd.ToDouble(wt - CtrlGrd.ToDouble(r.Cells("Disc").Value, wv.P_DEC_AMT_FOR), wv.P_DEC_AMT_FOR)
                    End If
                End If
            End If
            Select Case wu
                Case "General Item Sale"
                    ' The net amount after discount is stored in a column that depends on the
                    ' layout.
                    r.Cells(11).Value = CtrlGrd.ToDouble(Amt - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = CtrlGrd.ToDouble(Amt - r.Cells("Disc").Value, 2)
            End Select
            wr += 1
        End Sub
    End Class

    Friend Class ab
        Public wx, wy As Double
        Public wz As AR_CN
        ''' <summary>
        ''' Item-sale rows use columns 8 and 10 for amount and discount. Rows applied to a GL
        ''' account use columns 4 and 6. These sums are not rounded after each step.
        ''' </summary>
        Sub sub34(ByVal r As DataGridViewRow)
            wy += CtrlGrd.ToDouble(r.Cells(8).Value, wz.P_DEC_AMT_FOR)
            wx += CtrlGrd.ToDouble(r.Cells(10).Value, wz.P_DEC_AMT_FOR)
        End Sub
        Sub sub35(ByVal r As DataGridViewRow)
            wy += CtrlGrd.ToDouble(r.Cells(4).Value, wz.P_DEC_AMT_FOR)
            wx += CtrlGrd.ToDouble(r.Cells(6).Value, wz.P_DEC_AMT_FOR)
        End Sub
    End Class

    ''' <summary>
    ''' xc and xd are separate totals, rounded after each addition. The even-numbered methods add
    ''' gross amounts, and the later ones add amounts net of discount.
    ''' </summary>
    Friend Class ac

        Public xc, xd As Double
        Public xe As AR_CN
        Sub sub36(ByVal r As DataGridViewRow)
            xc = CtrlGrd.ToDouble(xc + CtrlGrd.ToDouble(r.Cells(8).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub
        Sub sub37(ByVal r As DataGridViewRow)
            xd = CtrlGrd.ToDouble(xd + CtrlGrd.ToDouble(r.Cells(8).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub

        Sub sub38(ByVal r As DataGridViewRow)
            xc = CtrlGrd.ToDouble(xc + CtrlGrd.ToDouble(r.Cells(4).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub
        Sub sub39(ByVal r As DataGridViewRow)
            xd = CtrlGrd.ToDouble(xd + CtrlGrd.ToDouble(r.Cells(4).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub

        Sub sub40(ByVal r As DataGridViewRow)
            xc = CtrlGrd.ToDouble(xc + CtrlGrd.ToDouble(r.Cells(8).Value, xe.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub
        Sub sub41(ByVal r As DataGridViewRow)
            xd = CtrlGrd.ToDouble(xd + CtrlGrd.ToDouble(r.Cells(8).Value, xe.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub
        Sub sub42(ByVal r As DataGridViewRow)
            xc = CtrlGrd.ToDouble(xc + CtrlGrd.ToDouble(r.Cells(4).Value, xe.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub
        Sub sub43(ByVal r As DataGridViewRow)
            xd = CtrlGrd.ToDouble(xd + CtrlGrd.ToDouble(r.Cells(4).Value, xe.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, xe.P_DEC_AMT_FOR), xe.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class ad
        Public xn As DataTable
        Public xo As Double
        Public xp As AR_CN
        ''' <summary>
        ''' Selects saved rows whose key is not found in xn, leaving out the grid's new-row
        ''' placeholder.
        ''' </summary>
        Function func6(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(xn.Rows.Find(r.Cells(0).Value))
        End Function
        Sub sub44(ByVal r1 As DataGridViewRow)
            xo = CtrlGrd.ToDouble(xo + CtrlGrd.ToDouble(r1.Cells(8).Value, xp.P_DEC_AMT_FOR), xp.P_DEC_AMT_FOR)
        End Sub
        Sub sub45(ByVal r1 As DataGridViewRow)
            xo = CtrlGrd.ToDouble(xo + CtrlGrd.ToDouble(r1.Cells(4).Value, xp.P_DEC_AMT_FOR), xp.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class ae
        Public xt As Double
        Public xu As AR_CN
        Sub sub46(ByVal r As DataGridViewRow)
            xt = CtrlGrd.ToDouble(xt + CtrlGrd.ToDouble(r.Cells(8).Value, xu.P_DEC_AMT_FOR), xu.P_DEC_AMT_FOR)
        End Sub
        Sub sub47(ByVal r As DataGridViewRow)
            xt = CtrlGrd.ToDouble(xt + CtrlGrd.ToDouble(r.Cells(8).Value, xu.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, xu.P_DEC_AMT_FOR), xu.P_DEC_AMT_FOR)
        End Sub

        Sub sub48(ByVal r As DataGridViewRow)
            xt = CtrlGrd.ToDouble(xt + CtrlGrd.ToDouble(r.Cells(4).Value, xu.P_DEC_AMT_FOR), xu.P_DEC_AMT_FOR)
        End Sub
        Sub sub49(ByVal r As DataGridViewRow)
            xt = CtrlGrd.ToDouble(xt + CtrlGrd.ToDouble(r.Cells(4).Value, xu.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, xu.P_DEC_AMT_FOR), xu.P_DEC_AMT_FOR)
        End Sub

    End Class

    Friend Class af
        Public xz As Double
        Public ya As AR_CN
        Sub sub50(ByVal r As DataGridViewRow)
            xz = CtrlGrd.ToDouble(xz + CtrlGrd.ToDouble(r.Cells(8).Value, ya.P_DEC_AMT_FOR), ya.P_DEC_AMT_FOR)
        End Sub
        Sub sub51(ByVal r As DataGridViewRow)
            xz = CtrlGrd.ToDouble(xz + CtrlGrd.ToDouble(r.Cells(8).Value, ya.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(10).Value, ya.P_DEC_AMT_FOR), ya.P_DEC_AMT_FOR)
        End Sub
        Sub sub52(ByVal r As DataGridViewRow)
            xz = CtrlGrd.ToDouble(xz + CtrlGrd.ToDouble(r.Cells(4).Value, ya.P_DEC_AMT_FOR), ya.P_DEC_AMT_FOR)
        End Sub
        Sub sub53(ByVal r As DataGridViewRow)
            xz = CtrlGrd.ToDouble(xz + CtrlGrd.ToDouble(r.Cells(4).Value, ya.P_DEC_AMT_FOR) - CtrlGrd.ToDouble(r.Cells(6).Value, ya.P_DEC_AMT_FOR), ya.P_DEC_AMT_FOR)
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
