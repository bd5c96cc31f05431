Imports CustomClass.CustomModule
Partial Public Class AP_PY
    Inherits Form

    Partial Friend Class bm
        Public acy As AP_PY
        Public Overloads Function adc(ByVal r As DataGridViewRow) As Boolean
            Dim dt = GetProcedure("DORVOLIO_PRO_LOAD_PY_APP_PRESS", "P1", acy.T_VEN.Text.Trim, "P2", acy.T_ID.Text.Trim,
                                  "P3", r.Cells(0).Value, "P4", "AP-PY", "P5", acy.P_DEC_AMT_FOR).Tables(0)
            ' True when at least one open document would be over-applied, meaning its balance is
            ' below the total applied to it across all lines of this payment. Documents with no
            ' application on this line are skipped.
            Return Not IsNothing(dt.Rows.Cast(Of DataRow).Where(Function(rr)
                                                                     Dim dou_other As Double
                                                                     Dim app_row = acy.DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rrr) rrr("var_id") = acy.T_ID.Text.Trim And
                                                                                                                                rrr("var_num") = r.Cells(0).Value And
                                                                                                                                rrr("var_doctype") = rr("Type") And
                                                                                                                                rrr("var_doctype") <> "Apply to GL Account" And
                                                                                                                                rrr("var_docid") = rr("Entry No")).FirstOrDefault
                                                                     ' Applications of the same document on the other
                                                                     ' lines of this payment. The current line is left
                                                                     ' out here because its amount comes from app_row, so
                                                                     ' it is not counted twice.
                                                                     dou_other = acy.DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rrr) rrr("var_id") = acy.T_ID.Text.Trim And
                                                                                                                              rrr("var_num") <> r.Cells(0).Value And
                                                                                                                              rrr("var_doctype") = rr("Type") And
                                                                                                                              rrr("var_doctype") <> "Apply to GL Account" And
                                                                                                                              rrr("var_docid") = rr("Entry No")).Sum(Function(f) f("dou_app"))
                                                                     If IsNothing(app_row) Then
                                                                         Return False
                                                                     Else
                                                                         ' The sum is rounded to the foreign amount decimals
                                                                         ' before comparing, so Double noise cannot flag an
                                                                         ' exact full application as over-applied.
                                                                         Return rr("Balance") < ToDouble(dou_other + app_row("dou_app"), acy.P_DEC_AMT_FOR)
                                                                     End If
                                                                 End Function).FirstOrDefault)
        End Function
        Public Overloads Function ade(ByVal r As DataGridViewRow) As Boolean
            Dim dou_app = acy.DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rr)
                                                                      Return rr("var_id") = acy.T_ID.Text.Trim And
                                                                          rr("var_num") = r.Cells(0).Value
                                                                  End Function).Sum(Function(f) f("dou_app"))
            ' True when the line's applied amount in cell 11 no longer matches the sum of its
            ' application rows in DT_TEMP. A new row is never flagged.
            Return Not r.IsNewRow And ToDouble(r.Cells(11).Value, acy.P_DEC_AMT_FOR) <> ToDouble(dou_app, acy.P_DEC_AMT_FOR)
        End Function
    End Class
    Friend Class bq
        Public adp As DataTable
        Public Overloads Function adq(ByVal r As DataGridViewRow) As Boolean
            ' Rows.Find needs a primary key on adp and gives Nothing when the key is absent, so
            ' this flags lines whose cell 0 value is not in adp.
            Return Not r.IsNewRow And IsNothing(adp.Rows.Find(r.Cells(0).Value))
        End Function
        Public Overloads Function adr(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(adp.Rows.Find(r.Cells(2).Value))
        End Function

    End Class
    Friend Class br
        Public ads As String
        Public adt As Double
        Public adu As AP_PY
        Public Overloads Sub adv(ByVal r As DataRow)
            r(0) = ads
        End Sub
        Friend Class bs
            Public adw As DataTable
            Public adx As Double
            Public ady As Double
            Public adz As Double
            Public aea As Double
            Public aeb As Double
            Public aec As Double
            Public aed As Double
            Public aee As Double
            Public aef As Integer
            Public aeg As Double
            Public aeh As br
            ''' <summary>
            ''' All fields except aef are overwritten on each row. aef and FUN_AR_NET carry over
            ''' between calls, so reusing this instance needs both reset.
            ''' </summary>
            Public Overloads Sub aei(ByVal r As DataGridViewRow)
                aef += 1
                adz = ToDouble(r.Cells(8).Value, aeh.adu.P_DEC_AMT_FOR)
                ady = ToDouble(r.Cells(9).Value, aeh.adu.P_DEC_AMT_FOR)
                adx = ToDouble(r.Cells(11).Value, aeh.adu.P_DEC_AMT_FOR)
                aea = ToDouble(adz + ady + adx, aeh.adu.P_DEC_AMT_FOR)
                Dim rr = adw.Rows.Find(r.Cells(0).Value)
                ' Lines with no rate in adw fall back to 1. For example, 100 + 2 + 8 = 110 at rate
                ' 1.25 adds 137.5 to FUN_AR_NET.
                aeg = If(IsNothing(rr), 1, ToDouble(rr(1), aeh.adu.P_DEC_RATE_FOR))
                aec = ToDouble(aea * aeg, aeh.adu.P_DEC_AMT_FUN)
                aeh.adu.FUN_AR_NET = ToDouble(aeh.adu.FUN_AR_NET + aec, aeh.adu.P_DEC_AMT_FUN)
                ' These three use the header rate adt, not the per-line rate aeg.
                aee = ToDouble(adz * aeh.adt, aeh.adu.P_DEC_AMT_FUN)
                aed = ToDouble(ady * aeh.adt, aeh.adu.P_DEC_AMT_FUN)
                aeb = ToDouble(adx * aeh.adt, aeh.adu.P_DEC_AMT_FUN)
                aeh.adu.Ds.Tables(0).Rows.Add(aeh.ads, r.Index + 1, r.Cells(0).Value, aeh.adu.T_CLA.Text.Trim, r.Cells(7).Value,
                                 adz, ady, adx, aee, aed, aeb)
            End Sub
        End Class

        Friend Class bt
            Public aej As Double
            Public aek As Double
            Public ael As br
            Public Overloads Sub aem(ByVal r As DataGridViewRow)
                aej = ToDouble(r.Cells(4).Value, ael.adu.P_DEC_AMT_FOR)
                ael.adu.FUN_AR_NET = ToDouble(ael.adu.FUN_AR_NET + aej, ael.adu.P_DEC_AMT_FOR)
                aek = ToDouble(aej * ael.adt, ael.adu.P_DEC_AMT_FUN)
                ael.adu.Ds.Tables(0).Rows.Add(ael.ads, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value,
                                  0, aej, 0, 0, aek, 0)
            End Sub
        End Class
    End Class
    Friend Class bu
        Public aen As Double
        Public aeo As Double
        Public aep As Double
        Public aeq As AP_PY
        ''' <summary>
        ''' Totals accumulate across calls, so each pass needs a new instance. aes adds into the
        ''' same aeo total that cell 9 feeds.
        ''' </summary>
        Public Overloads Sub aer(ByVal r As DataGridViewRow)
            aep += ToDouble(r.Cells(8).Value, aeq.P_DEC_AMT_FOR)
            aen += ToDouble(r.Cells(11).Value, aeq.P_DEC_AMT_FOR)
            aeo += ToDouble(r.Cells(9).Value, aeq.P_DEC_AMT_FOR)
        End Sub
        Public Overloads Sub aes(ByVal r As DataGridViewRow)
            aeo += ToDouble(r.Cells(4).Value, aeq.P_DEC_AMT_FOR)
        End Sub
    End Class
    Friend Class bv
        Public aet() As Double
        Public aeu As AP_PY
        Public Overloads Function aev(ByVal r As DataGridViewRow) As Boolean
            ' Each term and both sides are rounded, so the equality test is exact at the foreign
            ' amount decimals.
            Return ToDouble(ToDouble(r.Cells(5).Value, aeu.P_DEC_AMT_FOR) - ToDouble(r.Cells(8).Value, aeu.P_DEC_AMT_FOR) - ToDouble(r.Cells(11).Value, aeu.P_DEC_AMT_FOR), aeu.P_DEC_AMT_FOR) = ToDouble(aet(0), aeu.P_DEC_AMT_FOR)
        End Function
    End Class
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
