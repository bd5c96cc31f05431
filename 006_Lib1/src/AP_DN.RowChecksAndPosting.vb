Imports System.Data.SqlClient
Imports CustomClass.CustomModule
Partial Public Class AP_DN
    Inherits Form

    Private Sub AddDetailRow(ByVal r As DataRow)
        DGV.Rows.Add(r.ItemArray)
    End Sub

    Private Shared Function ej(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function ek(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function el(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function em(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("VAT").Value = True
    End Function

    Private Shared Function en(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("WHT").Value = True
    End Function

    Private Shared Function eo(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function ep(ByVal r As DataGridViewRow) As Object
        Return r.Cells(0).Value
    End Function

    Private Shared Function eq(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function er(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("VAT").Value = True
    End Function

    Private Shared Function es(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("WHT").Value = True
    End Function

    ''' <summary>
    ''' Each predicate flags a real grid row whose code has no match in sc. Find needs sc's primary
    ''' key to have the same number of columns as the key passed.
    ''' </summary>
    Friend Class n
        Public sc As DataTable

        Public Function sd(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(sc.Rows.Find(r.Cells(0).Value))
        End Function

        Public Function se(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(sc.Rows.Find(r.Cells(3).Value))
        End Function

        Public Function sf(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(sc.Rows.Find(r.Cells(4).Value))
        End Function

        Public Function sg(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(sc.Rows.Find(New Object() {r.Cells(0).Value, r.Cells(5).Value}))
        End Function

        Public Function sh(ByVal r As DataGridViewRow) As Boolean
            ' A blank cell 17 is never flagged.
            Return Not r.IsNewRow And Not NullOK(r.Cells(17).Value) = "" And IsNothing(sc.Rows.Find(New Object() {r.Cells(17).Value}))
        End Function

        Public Function si(ByVal r As DataGridViewRow) As Boolean
            Dim found As DataRow = sc.Rows.Find(New Object() {r.Cells(17).Value, r.Cells(18).Value, r.Cells(20).Value})
            If Not IsNothing(found) Then
                ' An "Item" match counts only if it belongs to this row's code in cell 0.
                If found(3) = "Item" And found(4) <> NullOK(r.Cells(0).Value) Then found = Nothing
            End If
            Return Not r.IsNewRow And Not NullOK(r.Cells(20).Value) = "" And IsNothing(found)
        End Function

        Friend Class p
            Public sj As DataTable
            Public sk As n

            Public Function sl(ByVal r As DataGridViewRow) As Boolean
                ' A row is flagged when cell 16 is filled but has no matching key, or when the
                ' master flag is 1 and cell 16 is blank.
                Return Not r.IsNewRow AndAlso
                    ((Not NullOK(r.Cells(16).Value) = "" And IsNothing(sj.Rows.Find(New Object() {r.Cells(0).Value, r.Cells(3).Value, r.Cells(15).Value}))) OrElse
                     (sk.sc.Rows.Find(r.Cells(0).Value)(1) = 1 AndAlso NullOK(r.Cells(16).Value) = ""))
            End Function
        End Class
    End Class

    Friend Class q
        Public sm As DataTable

        Public Function sn(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(sm.Rows.Find(r.Cells(0).Value))
        End Function

        Public Function so(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(sm.Rows.Find(r.Cells(2).Value))
        End Function

        Public Function sp(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And Not NullOK(r.Cells(10).Value) = "" And IsNothing(sm.Rows.Find(New Object() {r.Cells(10).Value}))
        End Function

        Public Function sq(ByVal r As DataGridViewRow) As Boolean
            Dim found As DataRow = sm.Rows.Find(New Object() {r.Cells(10).Value, r.Cells(11).Value, r.Cells(13).Value})
            If Not IsNothing(found) Then
                ' An "Account" match counts only if it belongs to this row's code in cell 0.
                If found(3) = "Account" And found(4) <> NullOK(r.Cells(0).Value) Then found = Nothing
            End If
            Return Not r.IsNewRow And Not NullOK(r.Cells(13).Value) = "" And IsNothing(found)
        End Function
    End Class

    Partial Friend Class s
        Public sr As String
        Public ss As Double
        Public st As Double
        Public su As DataGridViewRow
        Public sv As DataGridViewRow
        Public sw As Double
        Public sx As Double
        Public sy As Double
        Public sz As Double
        Public ta As AP_DN

        Friend Class t
            Public tb As Integer
            Public tc As s

            Public Sub td(ByVal r As DataGridViewRow)
                With r
                    ' The tax base is the amount in cell 8; when Tax_Bf_Disc is false, cell 10 is
                    ' subtracted first and the result is rounded to P_DEC_AMT_FOR places.
                    Dim baseAmt As Double = If(tc.ta.Tax_Bf_Disc, ToDouble(.Cells(8).Value, tc.ta.P_DEC_AMT_FOR), ToDouble(ToDouble(.Cells(8).Value, tc.ta.P_DEC_AMT_FOR) - ToDouble(.Cells(10).Value, tc.ta.P_DEC_AMT_FOR), tc.ta.P_DEC_AMT_FOR))
                    Dim vatAmt, vatPer As Double
                    Dim whtAmt, whtPer As Double
                    ' A zero base gives zero rate and zero tax, which also keeps the remainder
                    ' branches from dividing by zero.
                    If baseAmt = 0 Then
                        vatPer = 0 : vatAmt = 0
                        whtPer = 0 : whtAmt = 0
                    Else
                        If Not IsNothing(tc.su) And .Cells("VAT").Value = True Then
                            ' The chosen row takes whatever VAT is left in ss, so it gets the
                            ' right remainder only if it is handled after every other VAT row.
                            ' Example: total 100, rate 7, other bases 500 and 700 take 35 and 49,
                            ' the chosen row takes 16, and on a base of 200 that shows as 8%.
                            If .Index = tc.su.Index Then
                                vatPer = ToDouble(tc.ss * 100 / baseAmt, P_DEC_PER_SYS) : vatAmt = tc.ss
                            Else
                                ' Other VAT rows use the entered rate, and their rounded tax is
                                ' taken out of the pool still owed to the chosen row.
                                vatPer = ToDouble(tc.ta.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) : vatAmt = ToDouble(vatPer / 100 * baseAmt, tc.ta.P_DEC_AMT_FOR)
                                tc.ss = ToDouble(tc.ss - vatAmt, tc.ta.P_DEC_AMT_FOR)
                            End If
                        Else
                            vatPer = 0 : vatAmt = 0
                        End If
                        If Not IsNothing(tc.sv) And .Cells("WHT").Value = True Then
                            ' Withholding tax is split the same way, using st, sv and TXT_HIDE(2).
                            If .Index = tc.sv.Index Then
                                whtPer = ToDouble(tc.st * 100 / baseAmt, P_DEC_PER_SYS) : whtAmt = tc.st
                            Else
                                whtPer = ToDouble(tc.ta.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) : whtAmt = ToDouble(whtPer / 100 * baseAmt, tc.ta.P_DEC_AMT_FOR)
                                tc.st = ToDouble(tc.st - whtAmt, tc.ta.P_DEC_AMT_FOR)
                            End If
                        Else
                            whtPer = 0 : whtAmt = 0
                        End If
                    End If
                    ' Rows without a Line number take the next value of the shared counter tb, so
                    ' tb must start at or above the highest Line already used, or numbers repeat.
                    If ToDouble(.Cells("Line").Value, 2) = 0 Then tb += 1 : .Cells("Line").Value = tb
                    Dim costFun, amountFun, dueFun, vatFun, whtFun As Double
                    ' Values are converted with the rate in sw and rounded to home-currency
                    ' decimals. Example: 12.50 at rate 35.5 gives 443.75.
                    costFun = ToDouble(ToDouble(.Cells(7).Value, tc.ta.P_DEC_COST_FOR) * tc.sw, tc.ta.P_DEC_COST_FUN)
                    amountFun = ToDouble(ToDouble(.Cells(8).Value, tc.ta.P_DEC_AMT_FOR) * tc.sw, tc.ta.P_DEC_AMT_FUN)
                    dueFun = ToDouble(ToDouble(.Cells(10).Value, tc.ta.P_DEC_AMT_FOR) * tc.sw, tc.ta.P_DEC_AMT_FUN)
                    vatFun = ToDouble(vatAmt * tc.sw, tc.ta.P_DEC_AMT_FUN) : whtFun = ToDouble(whtAmt * tc.sw, tc.ta.P_DEC_AMT_FUN)
                    ' Each row's converted amounts are subtracted from the running figures sx, sy
                    ' and sz. If these start at the document totals, what is left after all rows
                    ' is the rounding difference between the totals and the rows.
                    tc.sx = ToDouble(tc.sx - dueFun, tc.ta.P_DEC_AMT_FUN) : tc.sy = ToDouble(tc.sy - vatFun, tc.ta.P_DEC_AMT_FUN)
                    tc.sz = ToDouble(tc.sz - whtFun, tc.ta.P_DEC_AMT_FUN)
                    ' The values are added by position, so their order must match the column order
                    ' of Ds.Tables(0). The lot is 0 when Lot Number is blank.
                    tc.ta.Ds.Tables(0).Rows.Add(tc.sr, "Purchase Inventory", .Index + 1, .Cells(0).Value, .Cells(2).Value _
                                               , .Cells(3).Value, .Cells(4).Value, .Cells(5).Value _
                                               , ToDouble(.Cells(6).Value, tc.ta.P_DEC_QTY_FUN), ToDouble(.Cells(7).Value, tc.ta.P_DEC_COST_FOR) _
                                               , ToDouble(.Cells(8).Value, tc.ta.P_DEC_AMT_FOR), ToDouble(.Cells(9).Value, P_DEC_PER_SYS) _
                                               , ToDouble(.Cells(10).Value, tc.ta.P_DEC_AMT_FOR), vatPer, vatAmt, whtPer, whtAmt _
                                               , ToDouble(.Cells(11).Value, tc.ta.P_DEC_AMT_FOR), ToDouble(.Cells(12).Value, tc.ta.P_DEC_QTY_FUN) _
                                               , ToBoolean(.Cells(13).Value), ToBoolean(.Cells(14).Value) _
                                               , costFun, amountFun, dueFun, vatFun, whtFun, ToDouble(amountFun - dueFun, tc.ta.P_DEC_AMT_FUN) _
                                               , If(NullOK(.Cells("Lot Number").Value) = "", 0, ToDouble(.Cells("Lot").Value, 0)) _
                                               , NullOK(.Cells(17).Value), ToDouble(.Cells(18).Value, 0), .Cells("Line").Value, ToDouble(.Cells(20).Value, 0))
                End With
            End Sub
        End Class

        Partial Friend Class u
            Public te As Integer
            Public tf As s
        End Class
    End Class
End Class
