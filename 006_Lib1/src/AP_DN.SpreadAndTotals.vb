Imports CustomClass

Partial Class AP_DN
    Inherits System.Windows.Forms.Form

    Partial Friend Class s

        Partial Friend Class u

            Public Sub tg(r As DataGridViewRow)
                Dim amountFor As Double = CustomModule.ToDouble(r.Cells(4).Value, CInt(tf.ta.P_DEC_AMT_FOR))
                ' With Tax_Bf_Disc set, VAT and WHT are charged on the amount before the discount.
                ' Otherwise they are charged on the amount minus the line discount.
                Dim taxBase As Double = If(tf.ta.Tax_Bf_Disc, amountFor, CustomModule.ToDouble(amountFor - CustomModule.ToDouble(r.Cells(6).Value, CInt(tf.ta.P_DEC_AMT_FOR)), CInt(tf.ta.P_DEC_AMT_FOR)))
                Dim vatAmount, vatPercent, whtAmount, whtPercent As Double

                ' A zero base would divide by zero in the percent back-calculation, so every tax
                ' figure is set to zero instead.
                If taxBase = 0 Then
                    vatPercent = 0
                    vatAmount = 0
                    whtPercent = 0
                    whtAmount = 0
                Else
                    If Not IsNothing(tf.su) And r.Cells("VAT").Value = True Then
                        ' The row held in su takes whatever is left of ss, so rounding differences
                        ' end up on that line. The VAT lines only add up to the document VAT if
                        ' that row comes after all the other VAT rows. For example, 7.00 VAT over
                        ' three bases of 33.33 at 7% gives 2.33 and 2.33, leaving 2.34 for su's
                        ' row, whose percent is then computed back from it.
                        If r.Index = tf.su.Index Then
                            vatPercent = CustomModule.ToDouble(tf.ss * 100 / taxBase, CustomModule.P_DEC_PER_SYS)
                            vatAmount = tf.ss
                        Else
                            vatPercent = CustomModule.ToDouble(tf.ta.TXT_HIDE(1).Text.Trim(), CustomModule.P_DEC_PER_SYS)
                            vatAmount = CustomModule.ToDouble(vatPercent / 100 * taxBase, CInt(tf.ta.P_DEC_AMT_FOR))
                            ' ss is reduced by each non-final line's VAT, so after this it holds
                            ' what the su row will absorb.
                            tf.ss = CustomModule.ToDouble(tf.ss - vatAmount, CInt(tf.ta.P_DEC_AMT_FOR))
                        End If
                    Else
                        vatPercent = 0
                        vatAmount = 0
                    End If

                    If Not IsNothing(tf.sv) And r.Cells("WHT").Value = True Then
                        ' Works the same way as VAT: sv's row takes the remaining st, and the
                        ' other WHT rows take the rate from TXT_HIDE(2) and subtract their share
                        ' from st.
                        If r.Index = tf.sv.Index Then
                            whtPercent = CustomModule.ToDouble(tf.st * 100 / taxBase, CustomModule.P_DEC_PER_SYS)
                            whtAmount = tf.st
                        Else
                            whtPercent = CustomModule.ToDouble(tf.ta.TXT_HIDE(2).Text.Trim(), CustomModule.P_DEC_PER_SYS)
                            whtAmount = CustomModule.ToDouble(whtPercent / 100 * taxBase, CInt(tf.ta.P_DEC_AMT_FOR))
                            tf.st = CustomModule.ToDouble(tf.st - whtAmount, CInt(tf.ta.P_DEC_AMT_FOR))
                        End If
                    Else
                        whtPercent = 0
                        whtAmount = 0
                    End If
                End If

                ' Rows that already have a line number keep it. Only unnumbered rows take the next
                ' value of te.
                If CustomModule.ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    te += 1
                    r.Cells("Line").Value = te
                End If

                ' Each figure is converted at rate sw and rounded on its own, so the functional
                ' net amount is the converted amount minus the converted discount. It is not the
                ' converted net.
                Dim amountFun As Double = CustomModule.ToDouble(CustomModule.ToDouble(r.Cells(4).Value, CInt(tf.ta.P_DEC_AMT_FUN)) * tf.sw, CInt(tf.ta.P_DEC_AMT_FUN))
                Dim discountFun As Double = CustomModule.ToDouble(CustomModule.ToDouble(r.Cells(6).Value, CInt(tf.ta.P_DEC_AMT_FUN)) * tf.sw, CInt(tf.ta.P_DEC_AMT_FUN))
                Dim vatFun As Double = CustomModule.ToDouble(vatAmount * tf.sw, CInt(tf.ta.P_DEC_AMT_FUN))
                Dim whtFun As Double = CustomModule.ToDouble(whtAmount * tf.sw, CInt(tf.ta.P_DEC_AMT_FUN))

                ' sx, sy and sz are reduced by each line's converted discount, VAT and WHT.
                tf.sx = CustomModule.ToDouble(tf.sx - discountFun, CInt(tf.ta.P_DEC_AMT_FUN))
                tf.sy = CustomModule.ToDouble(tf.sy - vatFun, CInt(tf.ta.P_DEC_AMT_FUN))
                tf.sz = CustomModule.ToDouble(tf.sz - whtFun, CInt(tf.ta.P_DEC_AMT_FUN))

                ' The stored sequence is the grid position plus one, independent of the Line
                ' column; the values line up with the item lines (no location, unit, FOC or lot).
                tf.ta.Ds.Tables(0).Rows.Add(tf.sr, "Apply to GL Account", r.Index + 1,
                    r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1,
                    amountFor, amountFor,
                    CustomModule.ToDouble(r.Cells(5).Value, CustomModule.P_DEC_PER_SYS),
                    CustomModule.ToDouble(r.Cells(6).Value, CInt(tf.ta.P_DEC_AMT_FOR)),
                    vatPercent, vatAmount, whtPercent, whtAmount,
                    CustomModule.ToDouble(r.Cells(7).Value, CInt(tf.ta.P_DEC_AMT_FOR)), 0,
                    CustomModule.ToBoolean(r.Cells(8).Value),
                    CustomModule.ToBoolean(r.Cells(9).Value),
                    amountFun, amountFun, discountFun, vatFun, whtFun,
                    CustomModule.ToDouble(amountFun - discountFun, CInt(tf.ta.P_DEC_AMT_FUN)), 0,
                    CustomModule.NullOK(r.Cells(10).Value),
                    CustomModule.ToDouble(r.Cells(11).Value, 0),
                    r.Cells("Line").Value,
                    CustomModule.ToDouble(r.Cells(13).Value, 0))
            End Sub
        End Class

    End Class


    Friend Class w
        Public th As Double
        Public ti As Integer, tj As List(Of DataGridViewRow), tk As Double
        Public tl As String
        Public tm As AP_DN

        ''' <summary>
        ''' tj is a reference type, so the copy shares the same row list rather than duplicating it.
        ''' </summary>
        Public Sub New(other As w)
            If other IsNot Nothing Then
                tm = other.tm
                tj = other.tj
                th = other.th
                tk = other.tk
                ti = other.ti
                tl = other.tl
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Sub tn(r As DataGridViewRow)
            Dim baseAmount As Double
            ' Inventory and costing rows hold their base in column 8 and their net in column 11.
            ' GL rows use columns 4 and 7.
            Select Case tl
                Case "Purchase Inventory", "Additional Costing"
                    baseAmount = CustomModule.ToDouble(r.Cells(8).Value, CInt(tm.P_DEC_AMT_FOR))
                Case "Apply to GL Account"
                    baseAmount = CustomModule.ToDouble(r.Cells(4).Value, CInt(tm.P_DEC_AMT_FOR))
            End Select

            ' A row with a zero base gets no discount and leaves tk unchanged, but it still counts
            ' as one position toward the last row.
            If baseAmount = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' The last row in tj takes the undistributed discount tk, and its percent is
                ' computed back from that amount. For example, a discount of 10.00 at 10% over
                ' 33.33, 33.33 and 33.34 gives 3.33, 3.33 and then 3.34. ti moves forward on every
                ' call, so tn must be called exactly once per row, in tj order.
                If ti = tj.Count - 1 Then
                    r.Cells("Disc %").Value = CustomModule.ToDouble(tk * 100 / baseAmount, CustomModule.P_DEC_PER_SYS)
                    r.Cells("Disc").Value = tk
                Else
                    r.Cells("Disc %").Value = th
                    r.Cells("Disc").Value = CustomModule.ToDouble(th / 100 * baseAmount, CInt(tm.P_DEC_AMT_FOR))
                    ' Only rows before the last one reduce tk. The last row consumes what remains.
                    tk = CustomModule.ToDouble(tk - CustomModule.ToDouble(r.Cells("Disc").Value, CInt(tm.P_DEC_AMT_FOR)), 2)
                End If
            End If

            Select Case tl
                Case "Purchase Inventory", "Additional Costing"
                    r.Cells(11).Value = CustomModule.ToDouble(baseAmount - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = CustomModule.ToDouble(baseAmount - r.Cells("Disc").Value, 2)
            End Select
            ti += 1
        End Sub
    End Class

    Friend Class x
        Public [to] As Double, tp As Double
        Public tq As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As x)
            If other IsNot Nothing Then
                tq = other.tq
                tp = other.tp
                [to] = other.to
            End If
        End Sub

        ''' <summary>
        ''' tr reads the inventory layout (amount in 8, discount in 10). ts reads the GL layout
        ''' (amount in 4, discount in 6). The running totals here are not rounded after each
        ''' addition.
        ''' </summary>
        Public Sub tr(r As DataGridViewRow)
            tp += CustomModule.ToDouble(r.Cells(8).Value, CInt(tq.P_DEC_AMT_FOR))
            [to] += CustomModule.ToDouble(r.Cells(10).Value, CInt(tq.P_DEC_AMT_FOR))
        End Sub

        Public Sub ts(r As DataGridViewRow)
            tp += CustomModule.ToDouble(r.Cells(4).Value, CInt(tq.P_DEC_AMT_FOR))
            [to] += CustomModule.ToDouble(r.Cells(6).Value, CInt(tq.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class y
        Public tt As Double, tu As Double
        Public tv As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As y)
            If other IsNot Nothing Then
                tv = other.tv
                tu = other.tu
                tt = other.tt
            End If
        End Sub

        ''' <summary>
        ''' Every step rounds the running total to the foreign-currency decimals. The tw/tx, ty/tz,
        ''' ua/ub and uc/ud pairs differ only in which layout they read and whether the discount is
        ''' subtracted.
        ''' </summary>
        Public Sub tw(r As DataGridViewRow)
            tt = CustomModule.ToDouble(tt + CustomModule.ToDouble(r.Cells(8).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub

        Public Sub tx(r As DataGridViewRow)
            tu = CustomModule.ToDouble(tu + CustomModule.ToDouble(r.Cells(8).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub

        Public Sub ty(r As DataGridViewRow)
            tt = CustomModule.ToDouble(tt + CustomModule.ToDouble(r.Cells(4).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub

        Public Sub tz(r As DataGridViewRow)
            tu = CustomModule.ToDouble(tu + CustomModule.ToDouble(r.Cells(4).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub

        Public Sub ua(r As DataGridViewRow)
            tt = CustomModule.ToDouble(tt + CustomModule.ToDouble(r.Cells(8).Value, CInt(tv.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub

        Public Sub ub(r As DataGridViewRow)
            tu = CustomModule.ToDouble(tu + CustomModule.ToDouble(r.Cells(8).Value, CInt(tv.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub

        Public Sub uc(r As DataGridViewRow)
            tt = CustomModule.ToDouble(tt + CustomModule.ToDouble(r.Cells(4).Value, CInt(tv.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub

        Public Sub ud(r As DataGridViewRow)
            tu = CustomModule.ToDouble(tu + CustomModule.ToDouble(r.Cells(4).Value, CInt(tv.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(tv.P_DEC_AMT_FOR)), CInt(tv.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class z
        Public ue As Double
        Public uf As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As z)
            If other IsNot Nothing Then
                uf = other.uf
                ue = other.ue
            End If
        End Sub

        Public Sub ug(r1 As DataGridViewRow)
            ue = CustomModule.ToDouble(ue + CustomModule.ToDouble(r1.Cells(8).Value, CInt(uf.P_DEC_AMT_FOR)), CInt(uf.P_DEC_AMT_FOR))
        End Sub

        Public Sub uh(r1 As DataGridViewRow)
            ue = CustomModule.ToDouble(ue + CustomModule.ToDouble(r1.Cells(4).Value, CInt(uf.P_DEC_AMT_FOR)), CInt(uf.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class aa
        Public ui As Double
        Public uj As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As aa)
            If other IsNot Nothing Then
                ui = other.ui
                uj = other.uj
            End If
        End Sub

        Public Sub uk(r As DataGridViewRow)
            ui = CustomModule.ToDouble(ui + CustomModule.ToDouble(r.Cells(8).Value, CInt(uj.P_DEC_AMT_FOR)), CInt(uj.P_DEC_AMT_FOR))
        End Sub

        ''' <summary>
        ''' Net of discount: column 8 minus column 10, rounded after each row.
        ''' </summary>
        Public Sub ul(r As DataGridViewRow)
            ui = CustomModule.ToDouble(ui + CustomModule.ToDouble(r.Cells(8).Value, CInt(uj.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(uj.P_DEC_AMT_FOR)), CInt(uj.P_DEC_AMT_FOR))
        End Sub

        Public Sub um(r As DataGridViewRow)
            ui = CustomModule.ToDouble(ui + CustomModule.ToDouble(r.Cells(4).Value, CInt(uj.P_DEC_AMT_FOR)), CInt(uj.P_DEC_AMT_FOR))
        End Sub

        Public Sub un(r As DataGridViewRow)
            ui = CustomModule.ToDouble(ui + CustomModule.ToDouble(r.Cells(4).Value, CInt(uj.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(uj.P_DEC_AMT_FOR)), CInt(uj.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class ab
        Public uo As Double
        Public up As AP_DN

        Public Sub New()
        End Sub

        Public Sub New(other As ab)
            If other IsNot Nothing Then
                up = other.up
                uo = other.uo
            End If
        End Sub

        Public Sub uq(r As DataGridViewRow)
            uo = CustomModule.ToDouble(uo + CustomModule.ToDouble(r.Cells(8).Value, CInt(up.P_DEC_AMT_FOR)), CInt(up.P_DEC_AMT_FOR))
        End Sub

        Public Sub ur(r As DataGridViewRow)
            uo = CustomModule.ToDouble(uo + CustomModule.ToDouble(r.Cells(8).Value, CInt(up.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(10).Value, CInt(up.P_DEC_AMT_FOR)), CInt(up.P_DEC_AMT_FOR))
        End Sub

        Public Sub us(r As DataGridViewRow)
            uo = CustomModule.ToDouble(uo + CustomModule.ToDouble(r.Cells(4).Value, CInt(up.P_DEC_AMT_FOR)), CInt(up.P_DEC_AMT_FOR))
        End Sub

        Public Sub ut(r As DataGridViewRow)
            uo = CustomModule.ToDouble(uo + CustomModule.ToDouble(r.Cells(4).Value, CInt(up.P_DEC_AMT_FOR)) - CustomModule.ToDouble(r.Cells(6).Value, CInt(up.P_DEC_AMT_FOR)), CInt(up.P_DEC_AMT_FOR))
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
