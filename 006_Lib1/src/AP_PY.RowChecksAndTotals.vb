' Helpers for the AP_PY form that check, total and post the lines of a payment grid. Each helper
' reads the vendor, ID and class text boxes, the rounding precisions, DT_TEMP, Ds and FUN_AR_NET
' through an AP_PY reference, so that reference must be set before any method runs. The checks
' compare a line's applications in DT_TEMP with stored-procedure balances, with cell 11, with a
' keyed lookup table or with an expected remainder. The writers append grid lines to Ds.Tables(0)
' and add each line into FUN_AR_NET on the owner.
Imports CustomClass.CustomModule
Partial Public Class AP_PY
    Inherits Form

    Partial Friend Class ApplicationChecks
        ''' <summary>
        ''' Must point at the live form, since every check reads its current T_ID, T_VEN, DT_TEMP
        ''' and precision fields.
        ''' </summary>
        Public Owner As AP_PY
        Public Overloads Function OverApplied(ByVal r As DataGridViewRow) As Boolean
            ' P3 passes the line's cell 0 value; only the Type, Entry No and Balance columns of
            ' the first returned table are read.
            Dim dt = GetProcedure("DORVOLIO_PRO_LOAD_PY_APP_PRESS", "P1", Owner.T_VEN.Text.Trim, "P2", Owner.T_ID.Text.Trim,
                                  "P3", r.Cells(0).Value, "P4", "AP-PY", "P5", Owner.P_DEC_AMT_FOR).Tables(0)
            ' FirstOrDefault stops at the first document that tests true, so the result is True
            ' when at least one document of this line is over-applied.
            Return Not IsNothing(dt.Rows.Cast(Of DataRow).Where(Function(rr)
                                                                     Dim dou_other As Double
                                                                     ' Applications to a GL account are excluded here and
                                                                     ' in the sum below, so they never count against a
                                                                     ' document balance.
                                                                     Dim app_row = Owner.DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rrr) rrr("var_id") = Owner.T_ID.Text.Trim And
                                                                                                                                rrr("var_num") = r.Cells(0).Value And
                                                                                                                                rrr("var_doctype") = rr("Type") And
                                                                                                                                rrr("var_doctype") <> "Apply to GL Account" And
                                                                                                                                rrr("var_docid") = rr("Entry No")).FirstOrDefault
                                                                     ' Sums what other lines of the same ID apply to the
                                                                     ' same document; Sum gives 0 when there are none.
                                                                     dou_other = Owner.DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rrr) rrr("var_id") = Owner.T_ID.Text.Trim And
                                                                                                                              rrr("var_num") <> r.Cells(0).Value And
                                                                                                                              rrr("var_doctype") = rr("Type") And
                                                                                                                              rrr("var_doctype") <> "Apply to GL Account" And
                                                                                                                              rrr("var_docid") = rr("Entry No")).Sum(Function(f) f("dou_app"))
                                                                     ' A document this line does not apply to is never
                                                                     ' flagged, whatever other lines apply to it.
                                                                     If IsNothing(app_row) Then
                                                                         Return False
                                                                     Else
                                                                         ' For example, Balance 100 with 60 applied here and
                                                                         ' 50 from other lines gives 110, so the line is
                                                                         ' flagged.
                                                                         Return rr("Balance") < ToDouble(dou_other + app_row("dou_app"), Owner.P_DEC_AMT_FOR)
                                                                     End If
                                                                 End Function).FirstOrDefault)
        End Function
        Public Overloads Function AppliedMismatch(ByVal r As DataGridViewRow) As Boolean
            ' Adds up every DT_TEMP application recorded for this ID and line number.
            Dim dou_app = Owner.DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rr)
                                                                      Return rr("var_id") = Owner.T_ID.Text.Trim And
                                                                          rr("var_num") = r.Cells(0).Value
                                                                  End Function).Sum(Function(f) f("dou_app"))
            ' For example, cell 11 showing 150 against DT_TEMP rows of 100 and 40 gives 150 versus
            ' 140, so the line is flagged; the grid's new-row placeholder never is.
            Return Not r.IsNewRow And ToDouble(r.Cells(11).Value, Owner.P_DEC_AMT_FOR) <> ToDouble(dou_app, Owner.P_DEC_AMT_FOR)
        End Function
    End Class
    Friend Class RowLookup
        ''' <summary>
        ''' Both checks look up the same table, so its primary key must hold the kind of value found
        ''' in whichever cell is being checked.
        ''' </summary>
        Public Table As DataTable
        Public Overloads Function Cell0NotFound(ByVal r As DataGridViewRow) As Boolean
            ' Rows.Find needs a primary key on Table and gives Nothing when the key is absent, so
            ' this flags lines whose cell 0 value is not in Table.
            Return Not r.IsNewRow And IsNothing(Table.Rows.Find(r.Cells(0).Value))
        End Function
        Public Overloads Function Cell2NotFound(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(Table.Rows.Find(r.Cells(2).Value))
        End Function

    End Class
    ''' <summary>
    ''' Num, Rate and Owner are shared through the State field of both line writers, so they must be
    ''' set before either writer adds rows.
    ''' </summary>
    Friend Class DetailState
        Public Num As String
        Public Rate As Double
        Public Owner As AP_PY
        Public Overloads Sub SetNum(ByVal r As DataRow)
            ' Column 0 of the given row takes the current Num.
            r(0) = Num
        End Sub
        Friend Class InvoiceLineWriter
            ''' <summary>
            ''' Looked up with Rows.Find on cell 0, so it needs a primary key on that value; column
            ''' 1 holds the rate.
            ''' </summary>
            Public InvoiceRates As DataTable
            Public Applied As Double
            Public Amount As Double
            Public Disc As Double
            Public Total As Double
            Public AppliedFun As Double
            Public TotalFun As Double
            Public AmountFun As Double
            Public DiscFun As Double
            Public Count As Integer
            Public InvoiceRate As Double
            Public State As DetailState
            ''' <summary>
            ''' All fields except Count are overwritten on each row. Count and FUN_AR_NET carry over
            ''' between calls, so reusing this instance needs both reset.
            ''' </summary>
            Public Overloads Sub AddRow(ByVal r As DataGridViewRow)
                Count += 1
                Disc = ToDouble(r.Cells(8).Value, State.Owner.P_DEC_AMT_FOR)
                Amount = ToDouble(r.Cells(9).Value, State.Owner.P_DEC_AMT_FOR)
                Applied = ToDouble(r.Cells(11).Value, State.Owner.P_DEC_AMT_FOR)
                ' For example, discount 2, amount 100 and applied 8 give a total of 110 before
                ' conversion.
                Total = ToDouble(Disc + Amount + Applied, State.Owner.P_DEC_AMT_FOR)
                Dim rr = InvoiceRates.Rows.Find(r.Cells(0).Value)
                ' Lines with no rate in InvoiceRates fall back to 1. For example, 100 + 2 + 8 = 110 at rate
                ' 1.25 adds 137.5 to FUN_AR_NET.
                InvoiceRate = If(IsNothing(rr), 1, ToDouble(rr(1), State.Owner.P_DEC_RATE_FOR))
                TotalFun = ToDouble(Total * InvoiceRate, State.Owner.P_DEC_AMT_FUN)
                State.Owner.FUN_AR_NET = ToDouble(State.Owner.FUN_AR_NET + TotalFun, State.Owner.P_DEC_AMT_FUN)
                ' These three use the header rate Rate, not the per-line rate InvoiceRate.
                DiscFun = ToDouble(Disc * State.Rate, State.Owner.P_DEC_AMT_FUN)
                AmountFun = ToDouble(Amount * State.Rate, State.Owner.P_DEC_AMT_FUN)
                AppliedFun = ToDouble(Applied * State.Rate, State.Owner.P_DEC_AMT_FUN)
                ' Columns go in order: Num, 1-based line number, cell 0, class text, cell 7, the
                ' three foreign amounts, then the three converted amounts.
                State.Owner.Ds.Tables(0).Rows.Add(State.Num, r.Index + 1, r.Cells(0).Value, State.Owner.T_CLA.Text.Trim, r.Cells(7).Value,
                                 Disc, Amount, Applied, DiscFun, AmountFun, AppliedFun)
            End Sub
        End Class

        Friend Class AccountLineWriter
            Public Amount As Double
            Public AmountFun As Double
            Public State As DetailState
            Public Overloads Sub AddRow(ByVal r As DataGridViewRow)
                Amount = ToDouble(r.Cells(4).Value, State.Owner.P_DEC_AMT_FOR)
                ' Unlike invoice lines, the amount goes into FUN_AR_NET unconverted and is rounded
                ' at P_DEC_AMT_FOR.
                State.Owner.FUN_AR_NET = ToDouble(State.Owner.FUN_AR_NET + Amount, State.Owner.P_DEC_AMT_FOR)
                AmountFun = ToDouble(Amount * State.Rate, State.Owner.P_DEC_AMT_FUN)
                ' The same eleven-column layout as invoice lines, with zeros in the discount and
                ' applied positions.
                State.Owner.Ds.Tables(0).Rows.Add(State.Num, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value,
                                  0, Amount, 0, 0, AmountFun, 0)
            End Sub
        End Class
    End Class
    Friend Class LineTotals
        Public Applied As Double
        Public Amount As Double
        Public Disc As Double
        Public Owner As AP_PY
        ''' <summary>
        ''' Totals accumulate across calls, so each pass needs a new instance. AddAccountRow adds into the
        ''' same Amount total that cell 9 feeds.
        ''' </summary>
        Public Overloads Sub AddInvoiceRow(ByVal r As DataGridViewRow)
            Disc += ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            Applied += ToDouble(r.Cells(11).Value, Owner.P_DEC_AMT_FOR)
            Amount += ToDouble(r.Cells(9).Value, Owner.P_DEC_AMT_FOR)
        End Sub
        ''' <summary>
        ''' Account lines feed only Amount, from cell 4 rather than cell 9.
        ''' </summary>
        Public Overloads Sub AddAccountRow(ByVal r As DataGridViewRow)
            Amount += ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
        End Sub
    End Class
    Friend Class RemainderCheck
        ''' <summary>
        ''' Only element 0 is read, so the array needs at least one element.
        ''' </summary>
        Public Expected() As Double
        Public Owner As AP_PY
        Public Overloads Function RemainderMatches(ByVal r As DataGridViewRow) As Boolean
            ' For example, cell 5 of 500 minus discount 10 and applied 200 gives 290, which must
            ' equal Expected(0) after both sides are rounded.
            Return ToDouble(ToDouble(r.Cells(5).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(11).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR) = ToDouble(Expected(0), Owner.P_DEC_AMT_FOR)
        End Function
    End Class
    ''' <summary>
    ''' T_ID is 0 and each later name is one more, so the values run 0 to 6 in declared order.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_ID = 0
        T_VEN
        T_METH
        T_ACC_DET
        T_ACC
        T_CLA
        T_CLA_DET
    End Enum
End Class
