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
    Partial Friend Class ag

#Region "Iventory"

        Partial Friend Class ai

            ''' <summary>
            ''' Adds one "Apply to GL Account" row to table 0 of wl.wf.Ds. wl.vx and wl.vy hold
            ''' the VAT and WHT not yet given to a line and are drawn down on each call, so they
            ''' must hold the full totals before the first row. The rows wl.vz and wl.wa take
            ''' whatever is left, so they must come after every other taxed row or the totals
            ''' will not match.
            ''' </summary>
            Public Sub wm(ByVal r As DataGridViewRow)
                Dim funAmt, funDisc, funVat, funWht As Double

                Dim amount As Double = ToDouble(r.Cells(4).Value, wl.wf.P_DEC_AMT_FOR)
                ' With Tax_Bf_Disc the tax is on the gross amount, otherwise on the amount
                ' less the discount in cell 6.
                Dim T_Tax_Base As Double = If(wl.wf.Tax_Bf_Disc = True, amount, ToDouble(amount - ToDouble(r.Cells(6).Value, wl.wf.P_DEC_AMT_FOR), wl.wf.P_DEC_AMT_FOR))
                Dim vatAmt, vatPer, whtAmt, whtPer As Double
                ' A zero base skips the divisions below and leaves wl.vx and wl.vy as they
                ' are.
                If T_Tax_Base = 0 Then
                    vatPer = 0
                    vatAmt = 0
                    whtPer = 0
                    whtAmt = 0
                Else
                    'Fix tax error when calculate and g.cells(1+2)

                    If IsNothing(wl.vz) = False And r.Cells("VAT").Value = True Then
                        ' This row takes the remainder, so rounding on the other rows cannot
                        ' make the lines differ from the total. Bases 33.33, 33.33 and 33.34
                        ' at 7% with a 7.00 total give 2.33, 2.33, then 2.34 here, and the
                        ' rate is worked back as 2.34 * 100 / 33.34.
                        If r.Index = wl.vz.Index Then
                            vatPer = ToDouble(wl.vx * 100 / T_Tax_Base, P_DEC_PER_SYS)
                            vatAmt = wl.vx
                        Else
                            vatPer = ToDouble(wl.wf.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmt = ToDouble(vatPer / 100 * T_Tax_Base, wl.wf.P_DEC_AMT_FOR)

                            ' The remainder must shrink by the rounded amount, the same value
                            ' stored on the line.
                            wl.vx = ToDouble(wl.vx - vatAmt, wl.wf.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPer = 0
                        vatAmt = 0
                    End If
                    ' Same remainder rule as VAT, using wl.vy and the row wl.wa.
                    If IsNothing(wl.wa) = False And r.Cells("WHT").Value = True Then
                        If r.Index = wl.wa.Index Then
                            whtPer = ToDouble(wl.vy * 100 / T_Tax_Base, P_DEC_PER_SYS)
                            whtAmt = wl.vy
                        Else
                            whtPer = ToDouble(wl.wf.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmt = ToDouble(whtPer / 100 * T_Tax_Base, wl.wf.P_DEC_AMT_FOR)

                            wl.vy = ToDouble(wl.vy - whtAmt, wl.wf.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPer = 0
                        whtAmt = 0
                    End If
                End If

                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    wk = wk + 1
                    r.Cells("Line").Value = wk
                End If
                ' Company currency values are the invoice values times the rate wl.wb, each
                ' rounded to P_DEC_AMT_FUN. 100.00 at a rate of 35.5 gives 3550.00.
                funAmt = ToDouble(ToDouble(r.Cells(4).Value, wl.wf.P_DEC_AMT_FUN) * wl.wb, wl.wf.P_DEC_AMT_FUN)
                funDisc = ToDouble(ToDouble(r.Cells(6).Value, wl.wf.P_DEC_AMT_FUN) * wl.wb, wl.wf.P_DEC_AMT_FUN)
                funVat = ToDouble(vatAmt * wl.wb, wl.wf.P_DEC_AMT_FUN)
                funWht = ToDouble(whtAmt * wl.wb, wl.wf.P_DEC_AMT_FUN)
                ' wl.wc, wl.wd and wl.we are running company currency remainders, reduced by
                ' every line posted.
                wl.wc = ToDouble(wl.wc - funDisc, wl.wf.P_DEC_AMT_FUN)
                wl.wd = ToDouble(wl.wd - funVat, wl.wf.P_DEC_AMT_FUN)
                wl.we = ToDouble(wl.we - funWht, wl.wf.P_DEC_AMT_FUN)
                ' The order of values must match the column order of Ds.Tables(0), that of the
                ' inventory lines: no location, unit, FOC, open quantities or lot.
                wl.wf.Ds.Tables(0).Rows.Add(
                                       {wl.vw, "Apply to GL Account", r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "",
                                        1,
                                        amount,
                                        amount,
                                        ToDouble(r.Cells(5).Value, P_DEC_PER_SYS),
                                        ToDouble(r.Cells(6).Value, wl.wf.P_DEC_AMT_FOR),
                                        vatPer,
                                        vatAmt,
                                        whtPer,
                                        whtAmt,
                                        ToDouble(r.Cells(7).Value, wl.wf.P_DEC_AMT_FOR),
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
                                        ToDouble(funAmt - funDisc, wl.wf.P_DEC_AMT_FUN),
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
    ''' Spreads a discount of wn percent over the rows in wp. wq is the discount amount still
    ''' unspread and wo counts the rows done. wo must start at 0 and rows must come in the order
    ''' of wp.
    ''' </summary>
    Friend Class aj
        Public wn As Double

        Public wo As Integer

        Public wp As List(Of DataGridViewRow)
        Public wq As Double
        Public wr As String
        Public ws As AP_IN
        Public Sub wt(ByVal r As DataGridViewRow)
            Dim amount As Double

            ' Any other wr leaves amount at 0, so the row gets no discount and no net amount
            ' is written.
            Select Case wr
                Case "Purchase Inventory", "Additional Costing"
                    amount = ToDouble(r.Cells(8).Value, ws.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    amount = ToDouble(r.Cells(4).Value, ws.P_DEC_AMT_FOR)
            End Select

            If amount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' The last row takes what is left of wq. At 10% with 10.00 to spread over
                ' 33.33, 33.33 and 33.34, the rows get 3.33, 3.33 and then 3.34.
                If wo = wp.Count - 1 Then
                    r.Cells("Disc %").Value = ToDouble(wq * 100 / amount, P_DEC_PER_SYS)
                    r.Cells("Disc").Value = wq
                Else
                    r.Cells("Disc %").Value = wn
                    r.Cells("Disc").Value = ToDouble(wn / 100 * amount, ws.P_DEC_AMT_FOR)
                    wq = ToDouble(wq - r.Cells("Disc").Value, ws.P_DEC_AMT_FOR)
                End If
            End If

            Select Case wr
                Case "Purchase Inventory", "Additional Costing"
                    r.Cells(11).Value = ToDouble(amount - r.Cells("Disc").Value, ws.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(amount - r.Cells("Disc").Value, ws.P_DEC_AMT_FOR)
            End Select

            ' This still counts rows with a zero amount, so wo stays in step with wp.Count.
            wo = wo + 1
        End Sub
    End Class
#End Region


#Region "Tax"
    ''' <summary>
    ''' Sums amounts into wv and discounts into wu without rounding. wx reads inventory rows
    ''' (cells 8 and 10) and wy reads GL rows (cells 4 and 6).
    ''' </summary>
    Friend Class ak

        Public wu As Double
        Public wv As Double
        Public ww As AP_IN

        Public Sub wx(ByVal r As DataGridViewRow)
            wv = wv + ToDouble(r.Cells(8).Value, ww.P_DEC_AMT_FOR)
            wu = wu + ToDouble(r.Cells(10).Value, ww.P_DEC_AMT_FOR)
        End Sub


        Public Sub wy(ByVal r As DataGridViewRow)

            wv = wv + ToDouble(r.Cells(4).Value, ww.P_DEC_AMT_FOR)
            wu = wu + ToDouble(r.Cells(6).Value, ww.P_DEC_AMT_FOR)

        End Sub
    End Class

    'base dyn
    Friend Class al

        Public wz As Double
        Public xa As Double
        Public xb As AP_IN
        ''' <summary>
        ''' Two totals, wz and xa, built with the same cell layout as ak, either gross or net of
        ''' the discount. Each step is rounded to P_DEC_AMT_FOR, so the sum never carries extra
        ''' decimals.
        ''' </summary>
        Public Sub xc(ByVal r As DataGridViewRow)
            wz = ToDouble(wz + ToDouble(r.Cells(8).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)
        End Sub


        Public Sub xd(ByVal r As DataGridViewRow)
            xa = ToDouble(xa + ToDouble(r.Cells(8).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)
        End Sub

        Public Sub xe(ByVal r As DataGridViewRow)
            wz = ToDouble(wz + ToDouble(r.Cells(4).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)
        End Sub


        Public Sub xf(ByVal r As DataGridViewRow)
            xa = ToDouble(xa + ToDouble(r.Cells(4).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)
        End Sub

        Public Sub xg(ByVal r As DataGridViewRow)
            wz = ToDouble(wz + ToDouble(r.Cells(8).Value, xb.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)
        End Sub


        Public Sub xh(ByVal r As DataGridViewRow)
            xa = ToDouble(xa + ToDouble(r.Cells(8).Value, xb.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)
        End Sub

        Public Sub xi(ByVal r As DataGridViewRow)
            wz = ToDouble(wz + ToDouble(r.Cells(4).Value, xb.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)
        End Sub

        Public Sub xj(ByVal r As DataGridViewRow)
            xa = ToDouble(xa + ToDouble(r.Cells(4).Value, xb.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, xb.P_DEC_AMT_FOR), xb.P_DEC_AMT_FOR)

        End Sub
    End Class

    ''' <summary>
    ''' A single rounded total of gross amounts from inventory (xm) or GL (xn) rows.
    ''' </summary>
    Friend Class am
        Public xk As Double
        Public xl As AP_IN
        Public Sub xm(ByVal r1 As DataGridViewRow)

            xk = ToDouble(xk + ToDouble(r1.Cells(8).Value, xl.P_DEC_AMT_FOR), xl.P_DEC_AMT_FOR)
        End Sub

        Public Sub xn(ByVal r1 As DataGridViewRow)

            xk = ToDouble(xk + ToDouble(r1.Cells(4).Value, xl.P_DEC_AMT_FOR), xl.P_DEC_AMT_FOR)
        End Sub

    End Class

    ''' <summary>
    ''' A single rounded total, gross or net of the discount, for inventory or GL rows.
    ''' </summary>
    Friend Class an
        Public xo As Double
        Public xp As AP_IN
        Public Sub xq(ByVal r As DataGridViewRow)

            xo = ToDouble(xo + ToDouble(r.Cells(8).Value, xp.P_DEC_AMT_FOR), xp.P_DEC_AMT_FOR)
        End Sub
        Public Sub xr(ByVal r As DataGridViewRow)
            xo = ToDouble(xo + ToDouble(r.Cells(8).Value, xp.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, xp.P_DEC_AMT_FOR), xp.P_DEC_AMT_FOR)
        End Sub
        Public Sub xs(ByVal r As DataGridViewRow)
            xo = ToDouble(xo + ToDouble(r.Cells(4).Value, xp.P_DEC_AMT_FOR), xp.P_DEC_AMT_FOR)
        End Sub
        Public Sub xt(ByVal r As DataGridViewRow)
            xo = ToDouble(xo + ToDouble(r.Cells(4).Value, xp.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, xp.P_DEC_AMT_FOR), xp.P_DEC_AMT_FOR)
        End Sub
    End Class

    'fix bug account
    Friend Class ao
        ''' <summary>
        ''' Same sums as an, kept in xu.
        ''' </summary>
        Public xu As Double
        Public xv As AP_IN
        Public Sub xw(ByVal r As DataGridViewRow)

            xu = ToDouble(xu + ToDouble(r.Cells(8).Value, xv.P_DEC_AMT_FOR), xv.P_DEC_AMT_FOR)
        End Sub

        Public Sub xx(ByVal r As DataGridViewRow)

            xu = ToDouble(xu + ToDouble(r.Cells(8).Value, xv.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, xv.P_DEC_AMT_FOR), xv.P_DEC_AMT_FOR)
        End Sub

        Public Sub xy(ByVal r As DataGridViewRow)

            xu = ToDouble(xu + ToDouble(r.Cells(4).Value, xv.P_DEC_AMT_FOR), xv.P_DEC_AMT_FOR)
        End Sub

        Public Sub xz(ByVal r As DataGridViewRow)

            xu = ToDouble(xu + ToDouble(r.Cells(4).Value, xv.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, xv.P_DEC_AMT_FOR), xv.P_DEC_AMT_FOR)
        End Sub
    End Class
#End Region
End Class
