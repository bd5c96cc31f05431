Imports CustomClass

Partial Public Class AP_PR
    Inherits Form

    Partial Friend Class h
        Public qo As Double
        Public qp As Integer
        Public qq As List(Of DataGridViewRow)
        Public qr As Double
        Public qs As String
        Public qt As AP_PR

        ''' <summary>
        ''' Call once per row, in qq order. qp counts the calls, so the call where qp equals
        ''' qq.Count - 1 is the last row, and it takes whatever discount qr still holds.
        ''' </summary>
        Public Sub qu(r As DataGridViewRow)
            Dim c As Double
            ' Inventory and costing rows read the amount from column 8 and write the net to column
            ' 11. GL rows use columns 4 and 7. Any other qs leaves c at zero.
            Select Case qs
                Case "Purchase Inventory", "Additional Costing"
                    c = ToDouble(r.Cells(8).Value, qt.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    c = ToDouble(r.Cells(4).Value, qt.P_DEC_AMT_FOR)
            End Select

            ' A zero-amount row gets no discount and leaves qr unchanged, so its share passes to
            ' later rows.
            If c = 0.0R Then
                r.Cells("Disc %").Value = 0.0R
                r.Cells("Disc").Value = 0.0R
            ElseIf qp = qq.Count - 1 Then
                ' The percent is worked back from the leftover. Example: qo = 10, qr = 25, amounts
                ' 100, 50, 95. The first two rows take 10 and 5, the last takes the remaining 10,
                ' shown as about 10.53%.
                r.Cells("Disc %").Value = ToDouble((qr * 100) / c, P_DEC_PER_SYS)
                r.Cells("Disc").Value = qr
            Else
                r.Cells("Disc %").Value = qo
                r.Cells("Disc").Value = ToDouble((qo / 100) * c, qt.P_DEC_AMT_FOR)
                ' Taking the rounded row discount off qr keeps the Disc cells summing to the
                ' starting qr.
                qr = ToDouble(qr - ToDouble(r.Cells("Disc").Value, qt.P_DEC_AMT_FOR), 2)
            End If

            Select Case qs
                Case "Purchase Inventory", "Additional Costing"
                    r.Cells(11).Value = ToDouble(c - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(c - r.Cells("Disc").Value, 2)
            End Select
            ' This runs for every row, zero-amount ones too, or the last-row check would never
            ' match.
            qp += 1
        End Sub
    End Class

    Friend Class i
        Public qv As Double
        Public qw As Double
        Public qx As AP_PR

        ''' <summary>
        ''' qy reads the inventory columns 8 and 10, and qz reads the GL columns 4 and 6. qw sums
        ''' amounts and qv sums discounts.
        ''' </summary>
        Public Sub qy(r As DataGridViewRow)
            qw += ToDouble(r.Cells(8).Value, qx.P_DEC_AMT_FOR)
            qv += ToDouble(r.Cells(10).Value, qx.P_DEC_AMT_FOR)
        End Sub

        Public Sub qz(r As DataGridViewRow)
            qw += ToDouble(r.Cells(4).Value, qx.P_DEC_AMT_FOR)
            qv += ToDouble(r.Cells(6).Value, qx.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class j
        Public ra As Double
        Public rb As Double
        Public rc As AP_PR

        Public Sub rd(r As DataGridViewRow)
            ra = ToDouble(ra + ToDouble(r.Cells(8).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub

        Public Sub re(r As DataGridViewRow)
            rb = ToDouble(rb + ToDouble(r.Cells(8).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub

        Public Sub rf(r As DataGridViewRow)
            ra = ToDouble(ra + ToDouble(r.Cells(4).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub

        Public Sub rg(r As DataGridViewRow)
            rb = ToDouble(rb + ToDouble(r.Cells(4).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub

        ''' <summary>
        ''' The two-column methods add the amount less its discount, not the gross.
        ''' </summary>
        Public Sub rh(r As DataGridViewRow)
            ra = ToDouble(ra + ToDouble(r.Cells(8).Value, rc.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub

        Public Sub ri(r As DataGridViewRow)
            rb = ToDouble(rb + ToDouble(r.Cells(8).Value, rc.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub

        Public Sub rj(r As DataGridViewRow)
            ra = ToDouble(ra + ToDouble(r.Cells(4).Value, rc.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub

        Public Sub rk(r As DataGridViewRow)
            rb = ToDouble(rb + ToDouble(r.Cells(4).Value, rc.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, rc.P_DEC_AMT_FOR), rc.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class k
        Public rl As Double
        Public rm As AP_PR

        Public Sub rn(r1 As DataGridViewRow)
            rl = ToDouble(rl + ToDouble(r1.Cells(8).Value, rm.P_DEC_AMT_FOR), rm.P_DEC_AMT_FOR)
        End Sub

        Public Sub ro(r1 As DataGridViewRow)
            rl = ToDouble(rl + ToDouble(r1.Cells(4).Value, rm.P_DEC_AMT_FOR), rm.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class l
        Public rp As Double
        Public rq As AP_PR

        Public Sub rs(r As DataGridViewRow)
            rp = ToDouble(rp + ToDouble(r.Cells(8).Value, rq.P_DEC_AMT_FOR), rq.P_DEC_AMT_FOR)
        End Sub

        Public Sub rt(r As DataGridViewRow)
            rp = ToDouble(rp + ToDouble(r.Cells(8).Value, rq.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, rq.P_DEC_AMT_FOR), rq.P_DEC_AMT_FOR)
        End Sub

        Public Sub ru(r As DataGridViewRow)
            rp = ToDouble(rp + ToDouble(r.Cells(4).Value, rq.P_DEC_AMT_FOR), rq.P_DEC_AMT_FOR)
        End Sub

        Public Sub rv(r As DataGridViewRow)
            rp = ToDouble(rp + ToDouble(r.Cells(4).Value, rq.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, rq.P_DEC_AMT_FOR), rq.P_DEC_AMT_FOR)
        End Sub
    End Class

    Friend Class m
        Public rw As Double
        Public rx As AP_PR

        Public Sub ry(r As DataGridViewRow)
            rw = ToDouble(rw + ToDouble(r.Cells(8).Value, rx.P_DEC_AMT_FOR), rx.P_DEC_AMT_FOR)
        End Sub

        Public Sub rz(r As DataGridViewRow)
            rw = ToDouble(rw + ToDouble(r.Cells(8).Value, rx.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, rx.P_DEC_AMT_FOR), rx.P_DEC_AMT_FOR)
        End Sub

        Public Sub sa(r As DataGridViewRow)
            rw = ToDouble(rw + ToDouble(r.Cells(4).Value, rx.P_DEC_AMT_FOR), rx.P_DEC_AMT_FOR)
        End Sub

        Public Sub sb(r As DataGridViewRow)
            rw = ToDouble(rw + ToDouble(r.Cells(4).Value, rx.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, rx.P_DEC_AMT_FOR), rx.P_DEC_AMT_FOR)
        End Sub
    End Class

    Public Enum CTRL_KEYPRESS As Integer
        T_ID = 0
        T_EMP = 1
        T_VEN = 2
        T_CLA = 3
        T_CLA_DET = 4
        T_ITE = 5
        T_LOC = 6
        T_ITE_UOM = 7
        T_ACC_DET = 8
        T_AC = 9
    End Enum
End Class
