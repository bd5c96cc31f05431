Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    Partial Friend Class i
        ' The other half of this closure: the invoice id, the foreign VAT and WHT still to place
        ' with the rows that take the remainder, the rate, and the functional discount, VAT and
        ' WHT still to place, and the form.
        Public tg As String
        Public th, ti As Double
        Public tj, tk As DataGridViewRow
        Public tl, tm, tn, [to] As Double
        Public tp As AR_IN

        Partial Friend Class j
            Public tr As Integer
            Public ts As AR_IN.i


            Public Sub tt(ByVal r As DataGridViewRow)
                Dim iDisc_Fun As Double
                Dim iCost_Fun As Double
                Dim iCost2_Fun As Double
                Dim iAmount_Fun As Double
                Dim iVAT_Disc_Fun As Double
                Dim iWHT_Disc_Fun As Double


                ' The base for the hidden VAT and WHT discounts is the gross amount in cell 8 when
                ' tax is calculated before discount, otherwise the amount less the line discount
                ' in cell 10, rounded to 2 places.
                Dim iTotal_Amount As Double = If(ts.tp.Tax_Bf_Disc = True, _
                ToDouble(r.Cells.Item(8).Value, ts.tp.P_DEC_AMT_FOR), ToDouble(ToDouble(r.Cells.Item(8).Value, ts.tp.P_DEC_AMT_FOR) - ToDouble(r.Cells.Item(10).Value, ts.tp.P_DEC_AMT_FOR), 2))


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
                    If IsNothing(ts.tk) = False And r.Cells("WHT").Value = True Then
                        If r.Index = ts.tk.Index Then
                            ' The row matching ts.tk takes whatever is left in ts.ti, so rounding
                            ' differences land on that row and the WHT shares add up exactly to
                            ' the header amount.
                            iHID_WHT_DISC_PER = ToDouble(ts.ti * 100 / iTotal_Amount, P_DEC_PER_SYS)
                            iHID_WHT_DISC_AMT = ts.ti
                        Else
                            iHID_WHT_DISC_PER = ToDouble(ts.tp.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            iHID_WHT_DISC_AMT = ToDouble(iHID_WHT_DISC_PER / 100 * iTotal_Amount, ts.tp.P_DEC_AMT_FOR)
                            ' Every other row takes the header percentage and lowers the
                            ' remainder, so rows must pass through here before the ts.tk row is
                            ' reached.
                            ts.ti = ToDouble(ts.ti - iHID_WHT_DISC_AMT, ts.tp.P_DEC_AMT_FOR)
                        End If
                    Else
                        iHID_WHT_DISC_PER = 0
                        iHID_WHT_DISC_AMT = 0
                    End If

                    If IsNothing(ts.tj) = False And r.Cells("VAT").Value = True Then

                        If r.Index = ts.tj.Index Then
                            ' The VAT base adds back this row's WHT discount, so the WHT step must
                            ' run first. For example, a total of 90.00 plus 10.00 WHT gives a VAT
                            ' base of 100.00.
                            iHID_VAT_DISC_PER = ToDouble(ts.th * 100 / (iTotal_Amount + iHID_WHT_DISC_AMT), P_DEC_PER_SYS)
                            iHID_VAT_DISC_AMT = ts.th
                        Else
                            iHID_VAT_DISC_PER = ToDouble(ts.tp.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            iHID_VAT_DISC_AMT = ToDouble(iHID_VAT_DISC_PER / 100 * (iTotal_Amount + iHID_WHT_DISC_AMT), ts.tp.P_DEC_AMT_FOR)
                            ts.th = ToDouble(ts.th - iHID_VAT_DISC_AMT, ts.tp.P_DEC_AMT_FOR)
                        End If
                    Else
                        iHID_VAT_DISC_PER = 0
                        iHID_VAT_DISC_AMT = 0
                    End If
                End If

                ' Only rows without a line number get the next value of tr, so tr must start at
                ' the highest number already used.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    tr = tr + 1
                    r.Cells("Line").Value = tr
                End If

                ' Values are converted to the functional currency by multiplying by ts.tl and
                ' rounding to functional decimals. For example, 100.00 at a rate of 1.5 gives
                ' 150.00.
                iCost_Fun = ToDouble(ToDouble(r.Cells(7).Value, ts.tp.P_DEC_COST_FOR) * ts.tl, ts.tp.P_DEC_COST_FUN)
                iCost2_Fun = ToDouble(ToDouble(r.Cells(18).Value, ts.tp.P_DEC_COST_FOR) * ts.tl, ts.tp.P_DEC_COST_FUN)
                iAmount_Fun = ToDouble(ToDouble(r.Cells(8).Value, ts.tp.P_DEC_AMT_FOR) * ts.tl, ts.tp.P_DEC_AMT_FUN)
                iDisc_Fun = ToDouble(ToDouble(r.Cells(10).Value, ts.tp.P_DEC_AMT_FOR) * ts.tl, ts.tp.P_DEC_AMT_FUN)
                iVAT_Disc_Fun = ToDouble(iHID_VAT_DISC_AMT * ts.tl, ts.tp.P_DEC_AMT_FUN)
                iWHT_Disc_Fun = ToDouble(iHID_WHT_DISC_AMT * ts.tl, ts.tp.P_DEC_AMT_FUN)

                ' ts.tm, ts.tn and ts.to are lowered by each row's converted discount, WHT and VAT
                ' amounts.
                ts.tm = ToDouble(ts.tm - iDisc_Fun, ts.tp.P_DEC_AMT_FUN)

                ts.tn = ToDouble(ts.tn - iVAT_Disc_Fun, ts.tp.P_DEC_AMT_FUN)
                ts.[to] = ToDouble(ts.[to] - iWHT_Disc_Fun, ts.tp.P_DEC_AMT_FUN)

                With ts.tp.Ds.Tables(0).Rows
                    ' The detail sequence is the grid position plus one. Lot is 0 when Lot Number
                    ' is blank, and date cells that are not valid dates are stored as DBNull.
                    .Add(ts.tg, r.Index + 1, _
                r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, _
                r.Cells(5).Value, ToDouble(r.Cells(6).Value, ts.tp.P_DEC_QTY_FOR), ToDouble(r.Cells(7).Value, ts.tp.P_DEC_COST_FOR), _
                ToDouble(r.Cells(8).Value, ts.tp.P_DEC_AMT_FOR), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS), _
                ToDouble(r.Cells(10).Value, ts.tp.P_DEC_AMT_FOR), iHID_VAT_DISC_PER, iHID_VAT_DISC_AMT, iHID_WHT_DISC_PER, iHID_WHT_DISC_AMT _
                , ToDouble(r.Cells(11).Value, ts.tp.P_DEC_AMT_FOR), ToDouble(r.Cells(12).Value, ts.tp.P_DEC_QTY_FOR), ToBoolean(r.Cells(13).Value) _
                , ToBoolean(r.Cells(14).Value), ToDouble(r.Cells(15).Value, ts.tp.P_DEC_QTY_FOR), ToDouble(r.Cells(16).Value, ts.tp.P_DEC_QTY_FOR) _
                , r.Cells("Line").Value, r.Cells("Num").Value, r.Cells("NumType").Value, ToDouble(r.Cells(18).Value, ts.tp.P_DEC_COST_FOR) _
                , iCost_Fun, iCost2_Fun, iAmount_Fun, iDisc_Fun, iVAT_Disc_Fun, iWHT_Disc_Fun, ToDouble(iAmount_Fun - iDisc_Fun, ts.tp.P_DEC_AMT_FUN), (If(NullOK(r.Cells("Lot Number").Value) = "", 0, ToDouble(r.Cells("Lot").Value, 0))) _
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
            Public Sub tu(ByVal r As DataGridViewRow)
                With ts.tp
                    Dim Base As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), .P_DEC_AMT_FOR)
                    Dim WhtPer As Double = If(ToBoolean(r.Cells(9).Value), ToDouble(.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), 0)
                    Dim WhtAmt As Double = ToDouble(WhtPer / 100 * Base, .P_DEC_AMT_FOR)
                    Dim VatPer As Double = If(ToBoolean(r.Cells(8).Value), ToDouble(.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), 0)
                    Dim VatAmt As Double = ToDouble(VatPer / 100 * (Base + WhtAmt), .P_DEC_AMT_FOR)
                    If ToDouble(r.Cells("Line").Value, 0) = 0 Then tr += 1 : r.Cells("Line").Value = tr
                    Dim AmtFun As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) * ts.tl, .P_DEC_AMT_FUN)
                    Dim DiscFun As Double = ToDouble(ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR) * ts.tl, .P_DEC_AMT_FUN)
                    Dim VatFun As Double = ToDouble(VatAmt * ts.tl, .P_DEC_AMT_FUN), WhtFun As Double = ToDouble(WhtAmt * ts.tl, .P_DEC_AMT_FUN)
                    ts.tm = ToDouble(ts.tm - DiscFun, .P_DEC_AMT_FUN) : ts.tn = ToDouble(ts.tn - VatFun, .P_DEC_AMT_FUN) : ts.[to] = ToDouble(ts.[to] - WhtFun, .P_DEC_AMT_FUN)
                    .Ds.Tables(0).Rows.Add(ts.tg, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1, ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR), ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR),
                                           ToDouble(r.Cells(5).Value, P_DEC_PER_SYS), ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), VatPer, VatAmt, WhtPer, WhtAmt, ToDouble(r.Cells(7).Value, .P_DEC_AMT_FOR), 0,
                                           ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), 0, 0, r.Cells("Line").Value, r.Cells("Num").Value, r.Cells("NumType").Value, 0,
                                           AmtFun, 0, AmtFun, DiscFun, VatFun, WhtFun, ToDouble(AmtFun - DiscFun, .P_DEC_AMT_FUN), 0, NullOK(r.Cells(13).Value), ToDouble(r.Cells(14).Value, 0), ToDouble(r.Cells(15).Value, 0))
                End With
            End Sub

        End Class


    End Class

    Friend Class k
        Public tu As Double
        Public tv As DataTable
        Public tw As Integer
        Public tx As System.Collections.Generic.List(Of System.Windows.Forms.DataGridViewRow)
        Public ty As Double
        Public tz As String
        Public ua As AR_IN

        ''' <summary>
        ''' Spreads the header discount percentage tu over the lines, and the last row of tx takes
        ''' the remainder ty. For example, with 10% over 33.33, 33.33 and 33.34 and ty at 10.00, the
        ''' first two rows get 3.33 each and the last gets 3.34.
        ''' </summary>
        Public Sub ub(ByVal r As DataGridViewRow)
            Dim iAmount As Double

            ' Item lines hold their amount in cell 8 and their net in cell 11. GL lines use cells
            ' 4 and 7. Any other tz leaves the amount at 0, so the discount is 0.
            Select Case tz
                Case "General Item Sale"
                    iAmount = ToDouble(r.Cells(8).Value, ua.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    iAmount = ToDouble(r.Cells(4).Value, ua.P_DEC_AMT_FOR)
            End Select

            If iAmount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' Rows whose key is found in tv get no discount.
                If IsNothing(tv.Rows.Find(r.Cells(0).Value)) = False Then
                    r.Cells("Disc %").Value = 0.0
                    r.Cells("Disc").Value = 0.0
                Else

                    If tw = tx.Count - 1 Then
                        r.Cells("Disc %").Value = ToDouble(ty * 100 / iAmount, P_DEC_PER_SYS)
                        r.Cells("Disc").Value = ty
                    Else
                        r.Cells("Disc %").Value = tu
                        r.Cells("Disc").Value = ToDouble(tu / 100 * iAmount, ua.P_DEC_AMT_FOR)
                        ty = ToDouble(ty - ToDouble(r.Cells("Disc").Value, ua.P_DEC_AMT_FOR), ua.P_DEC_AMT_FOR)
                    End If
                End If
            End If

            'check Display
            Select Case tz
                Case "General Item Sale"
                    r.Cells(11).Value = ToDouble(iAmount - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(iAmount - r.Cells("Disc").Value, 2)
            End Select

            ' tw counts every call, including zero and excluded rows, so rows must be passed in
            ' the same order as tx.
            tw = tw + 1
        End Sub

    End Class


    Friend Class l
        Public uc As Double
        Public ud As Double
        Public ue As AR_IN

        ''' <summary>
        ''' Item lines hold the amount in cell 8 and the discount in cell 10. GL lines use cells 4
        ''' and 6. These sums are not rounded.
        ''' </summary>
        Public Sub uf(ByVal r As DataGridViewRow)
            ud = ud + ToDouble(r.Cells(8).Value, ue.P_DEC_AMT_FOR)
            uc = uc + ToDouble(r.Cells(10).Value, ue.P_DEC_AMT_FOR)
        End Sub

        Public Sub ug(ByVal r As DataGridViewRow)
            ud = ud + ToDouble(r.Cells(4).Value, ue.P_DEC_AMT_FOR)
            uc = uc + ToDouble(r.Cells(6).Value, ue.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class m
        Public uh As Double
        Public ui As Double
        Public uj As AR_IN

        ''' <summary>
        ''' uh and ui are separate totals, each rounded after every row. Gross sums use the amount
        ''' cell, and net sums subtract the discount cell.
        ''' </summary>
        Public Sub uk(ByVal r As DataGridViewRow)
            uh = ToDouble(uh + ToDouble(r.Cells(8).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub


        Public Sub ul(ByVal r As DataGridViewRow)
            ui = ToDouble(ui + ToDouble(r.Cells(8).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub

        Public Sub um(ByVal r As DataGridViewRow)
            uh = ToDouble(uh + ToDouble(r.Cells(4).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub

        Public Sub un(ByVal r As DataGridViewRow)
            ui = ToDouble(ui + ToDouble(r.Cells(4).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub
        Public Sub uo(ByVal r As DataGridViewRow)
            uh = ToDouble(uh + ToDouble(r.Cells(8).Value, uj.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub


        Public Sub up(ByVal r As DataGridViewRow)
            ui = ToDouble(ui + ToDouble(r.Cells(8).Value, uj.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub

        Public Sub uq(ByVal r As DataGridViewRow)
            uh = ToDouble(uh + ToDouble(r.Cells(4).Value, uj.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub

        Public Sub ur(ByVal r As DataGridViewRow)
            ui = ToDouble(ui + ToDouble(r.Cells(4).Value, uj.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, uj.P_DEC_AMT_FOR), uj.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class n
        Public us As DataTable
        Public ut As Double
        Public uu As AR_IN

        Public Function uv(ByVal r As DataGridViewRow) As Boolean
            ' Leaves out the grid's new-row placeholder and any row whose key is already in us.
            Return Not r.IsNewRow And IsNothing(us.Rows.Find(r.Cells(0).Value))
        End Function

        Public Sub uw(ByVal r1 As DataGridViewRow)
            ut = ToDouble(ut + ToDouble(r1.Cells(8).Value, uu.P_DEC_AMT_FOR), uu.P_DEC_AMT_FOR)
        End Sub


        Public Sub ux(ByVal r1 As DataGridViewRow)
            ut = ToDouble(ut + ToDouble(r1.Cells(4).Value, uu.P_DEC_AMT_FOR), uu.P_DEC_AMT_FOR)
        End Sub


    End Class


    Friend Class p
        Public uy As Double
        Public uz As AR_IN


        ''' <summary>
        ''' va and vc add gross amounts, and vb and vd add net amounts, for item and GL lines.
        ''' </summary>
        Public Sub va(ByVal r As DataGridViewRow)
            uy = ToDouble(uy + ToDouble(r.Cells(8).Value, uz.P_DEC_AMT_FOR), uz.P_DEC_AMT_FOR)
        End Sub

        Public Sub vb(ByVal r As DataGridViewRow)
            uy = ToDouble(uy + ToDouble(r.Cells(8).Value, uz.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, uz.P_DEC_AMT_FOR), uz.P_DEC_AMT_FOR)
        End Sub

        Public Sub vc(ByVal r As DataGridViewRow)
            uy = ToDouble(uy + ToDouble(r.Cells(4).Value, uz.P_DEC_AMT_FOR), uz.P_DEC_AMT_FOR)
        End Sub

        Public Sub vd(ByVal r As DataGridViewRow)
            uy = ToDouble(uy + ToDouble(r.Cells(4).Value, uz.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, uz.P_DEC_AMT_FOR), uz.P_DEC_AMT_FOR)
        End Sub

    End Class

    Friend Class q
        Public ve As Double
        Public vf As AR_IN


        ''' <summary>
        ''' vg and vi add gross amounts, and vh and vj add net amounts, for item and GL lines.
        ''' </summary>
        Public Sub vg(ByVal r As DataGridViewRow)
            ve = ToDouble(ve + ToDouble(r.Cells(8).Value, vf.P_DEC_AMT_FOR), vf.P_DEC_AMT_FOR)
        End Sub

        Public Sub vh(ByVal r As DataGridViewRow)
            ve = ToDouble(ve + ToDouble(r.Cells(8).Value, vf.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, vf.P_DEC_AMT_FOR), vf.P_DEC_AMT_FOR)
        End Sub

        Public Sub vi(ByVal r As DataGridViewRow)
            ve = ToDouble(ve + ToDouble(r.Cells(4).Value, vf.P_DEC_AMT_FOR), vf.P_DEC_AMT_FOR)
        End Sub

        Public Sub vj(ByVal r As DataGridViewRow)
            ve = ToDouble(ve + ToDouble(r.Cells(4).Value, vf.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, vf.P_DEC_AMT_FOR), vf.P_DEC_AMT_FOR)
        End Sub
    End Class


End Class
