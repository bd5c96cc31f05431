''' <summary>
''' The apply dialogs of accounts payable: what a payment line or refund line applies, what stays
''' open, and the application rows they hand back to the payment or refund.
''' </summary>
Public Class Lib1Tests

    Private Shared Function Table(ParamArray Columns() As String) As DataTable
        Dim T As New DataTable
        For Each C As String In Columns
            T.Columns.Add(C, If(C.StartsWith("dou_"), GetType(Double), If(C = "int_line", GetType(Integer), GetType(String))))
        Next
        Return T
    End Function

    <Fact>
    Public Sub Payment_Line_Applies_Credits_And_GL_Accounts_And_Keeps_Only_Its_Invoice()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Using F As New Lib1.AP_PY_APP
            F.Params.AddRange({"V1", "PY1", "IN1", 2, 2, 4, 1.5})
            F.DT_TEMP = Table("var_id", "int_line", "var_num", "var_doctype", "var_docid", "var_claid", "var_desc", "dou_app", "dou_funapp")
            F.DT_TEMP.Rows.Add("PY1", 1, "IN0", "Debit Note", "DN1", "", "", 50.0, 75.0)
            F.L_7.Text = "1,000.00" : F.L_9.Text = "50.00" : F.L_10.Text = "0.00"
            F.DGV1.Rows.Add("Debit Note", "DN1", 200.0, 120.0)
            F.DGV2.Rows.Add("5100", "Bank charges", "Fee", 30.0)
            F.Calculate()
            Assert.Equal("150.00", F.L_8.Text)
            Assert.Equal("800.00", F.L_11.Text)
            F.Apply()
            Assert.Equal({"PY1|2|IN1|Debit Note|DN1|120|180", "PY1|3|IN1|Apply to GL Account|5100|30|45"},
                         F.DT_TEMP.Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R("var_id"), R("int_line"), R("var_num"), R("var_doctype"), R("var_docid"), R("dou_app"), R("dou_funapp"))).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub Refund_Line_Applies_GL_Accounts_And_Keeps_Only_Its_Document()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Using F As New Lib1.AP_RF_APP
            F.Params.AddRange({"V1", "RF1", "RET1", 2, 2, 4, 2.0})
            F.DT_TEMP = Table("var_id", "var_refid", "int_line", "var_accid", "var_claid", "var_desc", "dou_amt", "dou_funamt")
            F.DT_TEMP.Rows.Add("RF1", "RET0", 4, "5100", "", "", 10.0, 20.0)
            F.L_7.Text = "500.00"
            F.DGV1.Rows.Add("5200", "Write off", "Rounding", 120.0)
            F.Calculate()
            Assert.Equal("120.00", F.L_8.Text)
            Assert.Equal("380.00", F.L_11.Text)
            F.Apply()
            Assert.Equal({"RF1|RET1|5|5200|120|240"},
                         F.DT_TEMP.Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R("var_id"), R("var_refid"), R("int_line"), R("var_accid"), R("dou_amt"), R("dou_funamt"))).ToArray)
        End Using
    End Sub

End Class
