' Supports checking and posting the form's grid detail rows. The shared predicates look at one
' DataGridViewRow at a time: they skip the blank entry row, test the VAT and WHT flags, and look
' up the row's codes in a DataTable with Rows.Find. DetailState carries the running figures for
' one document. ItemLineWriter.AddRow uses them to split VAT and withholding across the rows,
' convert each row to the home currency with Rate, and append one posting row to Ds.Tables(0).
' Callers must fill State, LastLine and the leftover figures before the first AddRow call, and the
' LastVatRow and LastWhtRow rows must be written after the other taxed rows.
Imports System.Data.SqlClient
Imports CustomClass.CustomModule
Partial Public Class AP_DN
    Inherits Form

    ''' <summary>
    ''' Copies the DataRow's values by position, so the source table's column order must match the
    ''' grid's column order.
    ''' </summary>
    Private Sub AddDetailRow(ByVal r As DataRow)
        DGV.Rows.Add(r.ItemArray)
    End Sub

    ''' <summary>
    ''' The grid's uncommitted entry row reports IsNewRow, so every check built on this ignores it.
    ''' </summary>
    Private Shared Function IsRealRow(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function IsRealRow2(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function IsRealRow3(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    ''' <summary>
    ''' Plain And evaluates both sides, so the VAT cell is read even for the entry row; only a cell
    ''' equal to True makes the row count.
    ''' </summary>
    Private Shared Function IsVatRow(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("VAT").Value = True
    End Function

    Private Shared Function IsWhtRow(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("WHT").Value = True
    End Function

    Private Shared Function IsRealRow4(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    ''' <summary>
    ''' Returns the raw value of the first cell, which the checks below use as the item or account
    ''' key.
    ''' </summary>
    Private Shared Function RowCode(ByVal r As DataGridViewRow) As Object
        Return r.Cells(0).Value
    End Function

    Private Shared Function IsRealRow5(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow
    End Function

    Private Shared Function IsVatRow2(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("VAT").Value = True
    End Function

    Private Shared Function IsWhtRow2(ByVal r As DataGridViewRow) As Boolean
        Return Not r.IsNewRow And r.Cells("WHT").Value = True
    End Function

    ''' <summary>
    ''' Each predicate flags a real grid row whose code has no match in Lookup. Find needs Lookup's primary
    ''' key to have the same number of columns as the key passed.
    ''' </summary>
    Friend Class ItemRowChecks
        ''' <summary>
        ''' Each predicate reads Lookup at call time, so the table held then must have a primary key
        ''' shaped like that predicate's key. Item, location, class and job use one column,
        ''' UomMissing uses two (item and unit), and PlanningLineMissing uses three.
        ''' </summary>
        Public Lookup As DataTable

        Public Function ItemMissing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Lookup.Rows.Find(r.Cells(0).Value))
        End Function

        Public Function LocationMissing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Lookup.Rows.Find(r.Cells(3).Value))
        End Function

        Public Function ClassMissing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Lookup.Rows.Find(r.Cells(4).Value))
        End Function

        Public Function UomMissing(ByVal r As DataGridViewRow) As Boolean
            ' The unit is valid only together with its item, so the key is the pair from cells 0
            ' and 5.
            Return Not r.IsNewRow And IsNothing(Lookup.Rows.Find(New Object() {r.Cells(0).Value, r.Cells(5).Value}))
        End Function

        Public Function JobMissing(ByVal r As DataGridViewRow) As Boolean
            ' A blank job in cell 17 passes, which makes the job optional; only a job that is
            ' filled in but not found is flagged.
            Return Not r.IsNewRow And Not NullOK(r.Cells(17).Value) = "" And IsNothing(Lookup.Rows.Find(New Object() {r.Cells(17).Value}))
        End Function

        Public Function PlanningLineMissing(ByVal r As DataGridViewRow) As Boolean
            ' Planning lines are keyed by job (cell 17), cell 18 and line (cell 20).
            Dim found As DataRow = Lookup.Rows.Find(New Object() {r.Cells(17).Value, r.Cells(18).Value, r.Cells(20).Value})
            If Not IsNothing(found) Then
                ' A match of type "Item" still fails unless its column 4 equals this row's item
                ' code. For example, a line reserved for item A rejects a grid row for item B,
                ' while lines of any other type are accepted on the key alone.
                If found(3) = "Item" And found(4) <> NullOK(r.Cells(0).Value) Then found = Nothing
            End If
            ' The lookup above runs even for blank or entry rows, but its result only matters when
            ' cell 20 holds a value.
            Return Not r.IsNewRow And Not NullOK(r.Cells(20).Value) = "" And IsNothing(found)
        End Function

        Friend Class LotCheck
            Public Lots As DataTable
            Public ItemChecks As ItemRowChecks

            ''' <summary>
            ''' Flags two cases. In the first, a lot number is typed in cell 16 but no lot matches
            ''' the item, the location in cell 3 and cell 15. In the second, the item's column 1 in
            ''' ItemChecks.Lookup equals 1 while cell 16 is blank. OrElse means the second test runs
            ''' only when the first is false.
            ''' </summary>
            Public Function LotMissing(ByVal r As DataGridViewRow) As Boolean
                Return Not r.IsNewRow AndAlso
                    ((Not NullOK(r.Cells(16).Value) = "" And IsNothing(Lots.Rows.Find(New Object() {r.Cells(0).Value, r.Cells(3).Value, r.Cells(15).Value}))) OrElse
                     (ItemChecks.Lookup.Rows.Find(r.Cells(0).Value)(1) = 1 AndAlso NullOK(r.Cells(16).Value) = ""))
            End Function
        End Class
    End Class

    Friend Class AccountRowChecks
        Public Lookup As DataTable

        ''' <summary>
        ''' Same scheme as ItemRowChecks, laid out for account rows: the account is in cell 0, the
        ''' job in cell 10, and the planning line key is cells 10, 11 and 13.
        ''' </summary>
        Public Function AccountMissing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Lookup.Rows.Find(r.Cells(0).Value))
        End Function

        Public Function Cell2Missing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Lookup.Rows.Find(r.Cells(2).Value))
        End Function

        Public Function JobMissing(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And Not NullOK(r.Cells(10).Value) = "" And IsNothing(Lookup.Rows.Find(New Object() {r.Cells(10).Value}))
        End Function

        Public Function PlanningLineMissing(ByVal r As DataGridViewRow) As Boolean
            Dim found As DataRow = Lookup.Rows.Find(New Object() {r.Cells(10).Value, r.Cells(11).Value, r.Cells(13).Value})
            If Not IsNothing(found) Then
                ' Here only lines of type "Account" must also match the row's account code in cell
                ' 0.
                If found(3) = "Account" And found(4) <> NullOK(r.Cells(0).Value) Then found = Nothing
            End If
            Return Not r.IsNewRow And Not NullOK(r.Cells(13).Value) = "" And IsNothing(found)
        End Function
    End Class

    Partial Friend Class DetailState
        ''' <summary>
        ''' Num is the document number written as the first column of every posting row.
        ''' </summary>
        Public Num As String
        ''' <summary>
        ''' VatLeft and WhtLeft hold the foreign-currency tax not yet assigned to a row, and AddRow
        ''' reduces them as it goes.
        ''' </summary>
        Public VatLeft As Double
        Public WhtLeft As Double
        ''' <summary>
        ''' The row that absorbs the leftover tax. While it is Nothing, no row is given VAT (or
        ''' WHT).
        ''' </summary>
        Public LastVatRow As DataGridViewRow
        Public LastWhtRow As DataGridViewRow
        ''' <summary>
        ''' Rate multiplies foreign amounts into the home currency.
        ''' </summary>
        Public Rate As Double
        ''' <summary>
        ''' Home-currency leftovers for discount, VAT and WHT, reduced by each row AddRow writes.
        ''' </summary>
        Public DiscFunLeft As Double
        Public VatFunLeft As Double
        Public WhtFunLeft As Double
        Public Owner As AP_DN

        Friend Class ItemLineWriter
            ''' <summary>
            ''' LastLine is the highest Line number handed out so far; AddRow increments it for rows
            ''' that have none.
            ''' </summary>
            Public LastLine As Integer
            Public State As DetailState

            Public Sub AddRow(ByVal r As DataGridViewRow)
                With r
                    ' The tax base is the amount in cell 8; when Tax_Bf_Disc is false, cell 10 is
                    ' subtracted first and the result is rounded to P_DEC_AMT_FOR places.
                    Dim baseAmt As Double = If(State.Owner.Tax_Bf_Disc, ToDouble(.Cells(8).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(ToDouble(.Cells(8).Value, State.Owner.P_DEC_AMT_FOR) - ToDouble(.Cells(10).Value, State.Owner.P_DEC_AMT_FOR), State.Owner.P_DEC_AMT_FOR))
                    Dim vatAmt, vatPer As Double
                    Dim whtAmt, whtPer As Double
                    ' A zero base gives zero tax and also avoids dividing by zero in the remainder
                    ' branch.
                    If baseAmt = 0 Then
                        vatPer = 0 : vatAmt = 0
                        whtPer = 0 : whtAmt = 0
                    Else
                        ' Both conditions are evaluated because of And; tax applies only when a
                        ' remainder row exists and this row's VAT box is ticked.
                        If Not IsNothing(State.LastVatRow) And .Cells("VAT").Value = True Then
                            ' The chosen row takes whatever VAT is left in VatLeft, so it gets the
                            ' right remainder only if it is handled after every other VAT row.
                            ' Example: total 100, rate 7, other bases 500 and 700 take 35 and 49,
                            ' the chosen row takes 16, and on a base of 200 that shows as 8%.
                            If .Index = State.LastVatRow.Index Then
                                vatPer = ToDouble(State.VatLeft * 100 / baseAmt, P_DEC_PER_SYS) : vatAmt = State.VatLeft
                            Else
                                ' Rows other than the chosen one take the rate typed in
                                ' TXT_HIDE(1) and round the amount to foreign-currency decimals.
                                vatPer = ToDouble(State.Owner.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) : vatAmt = ToDouble(vatPer / 100 * baseAmt, State.Owner.P_DEC_AMT_FOR)
                                State.VatLeft = ToDouble(State.VatLeft - vatAmt, State.Owner.P_DEC_AMT_FOR)
                            End If
                        Else
                            vatPer = 0 : vatAmt = 0
                        End If
                        If Not IsNothing(State.LastWhtRow) And .Cells("WHT").Value = True Then
                            ' Withholding tax is split the same way, using WhtLeft, LastWhtRow and TXT_HIDE(2).
                            If .Index = State.LastWhtRow.Index Then
                                ' As with VAT, the remainder row's percentage is derived back from
                                ' the leftover amount, so it can differ from the typed rate.
                                whtPer = ToDouble(State.WhtLeft * 100 / baseAmt, P_DEC_PER_SYS) : whtAmt = State.WhtLeft
                            Else
                                whtPer = ToDouble(State.Owner.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) : whtAmt = ToDouble(whtPer / 100 * baseAmt, State.Owner.P_DEC_AMT_FOR)
                                State.WhtLeft = ToDouble(State.WhtLeft - whtAmt, State.Owner.P_DEC_AMT_FOR)
                            End If
                        Else
                            whtPer = 0 : whtAmt = 0
                        End If
                    End If
                    ' Rows without a Line number take the next value of the shared counter LastLine, so
                    ' LastLine must start at or above the highest Line already used, or numbers repeat.
                    If ToDouble(.Cells("Line").Value, 2) = 0 Then LastLine += 1 : .Cells("Line").Value = LastLine
                    Dim costFun, amountFun, dueFun, vatFun, whtFun As Double
                    ' Values are converted with the rate in Rate and rounded to home-currency
                    ' decimals. Example: 12.50 at rate 35.5 gives 443.75.
                    costFun = ToDouble(ToDouble(.Cells(7).Value, State.Owner.P_DEC_COST_FOR) * State.Rate, State.Owner.P_DEC_COST_FUN)
                    amountFun = ToDouble(ToDouble(.Cells(8).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                    ' dueFun is the converted discount in cell 10. It is reduced from DiscFunLeft
                    ' below, and the net amount written is amountFun minus dueFun.
                    dueFun = ToDouble(ToDouble(.Cells(10).Value, State.Owner.P_DEC_AMT_FOR) * State.Rate, State.Owner.P_DEC_AMT_FUN)
                    vatFun = ToDouble(vatAmt * State.Rate, State.Owner.P_DEC_AMT_FUN) : whtFun = ToDouble(whtAmt * State.Rate, State.Owner.P_DEC_AMT_FUN)
                    ' Each row's converted amounts are subtracted from the running figures DiscFunLeft, VatFunLeft
                    ' and WhtFunLeft. If these start at the document totals, what is left after all rows
                    ' is the rounding difference between the totals and the rows.
                    State.DiscFunLeft = ToDouble(State.DiscFunLeft - dueFun, State.Owner.P_DEC_AMT_FUN) : State.VatFunLeft = ToDouble(State.VatFunLeft - vatFun, State.Owner.P_DEC_AMT_FUN)
                    State.WhtFunLeft = ToDouble(State.WhtFunLeft - whtFun, State.Owner.P_DEC_AMT_FUN)
                    ' Appends the posting row positionally, so the argument order must match
                    ' Ds.Tables(0)'s columns. The line position is the grid index plus one, and
                    ' the lot value is 0 whenever the Lot Number cell is blank.
                    State.Owner.Ds.Tables(0).Rows.Add(State.Num, "Purchase Inventory", .Index + 1, .Cells(0).Value, .Cells(2).Value _
                                               , .Cells(3).Value, .Cells(4).Value, .Cells(5).Value _
                                               , ToDouble(.Cells(6).Value, State.Owner.P_DEC_QTY_FUN), ToDouble(.Cells(7).Value, State.Owner.P_DEC_COST_FOR) _
                                               , ToDouble(.Cells(8).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(.Cells(9).Value, P_DEC_PER_SYS) _
                                               , ToDouble(.Cells(10).Value, State.Owner.P_DEC_AMT_FOR), vatPer, vatAmt, whtPer, whtAmt _
                                               , ToDouble(.Cells(11).Value, State.Owner.P_DEC_AMT_FOR), ToDouble(.Cells(12).Value, State.Owner.P_DEC_QTY_FUN) _
                                               , ToBoolean(.Cells(13).Value), ToBoolean(.Cells(14).Value) _
                                               , costFun, amountFun, dueFun, vatFun, whtFun, ToDouble(amountFun - dueFun, State.Owner.P_DEC_AMT_FUN) _
                                               , If(NullOK(.Cells("Lot Number").Value) = "", 0, ToDouble(.Cells("Lot").Value, 0)) _
                                               , NullOK(.Cells(17).Value), ToDouble(.Cells(18).Value, 0), .Cells("Line").Value, ToDouble(.Cells(20).Value, 0))
                End With
            End Sub
        End Class

        Partial Friend Class AccountLineWriter
            ''' <summary>
            ''' Same roles as in ItemLineWriter: LastLine numbers new lines, and State is the shared
            ''' DetailState.
            ''' </summary>
            Public LastLine As Integer
            Public State As DetailState
        End Class
    End Class
End Class
