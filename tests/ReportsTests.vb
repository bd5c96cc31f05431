''' <summary>
''' The print form of the AP/AR documents (Rep1.RPT_IN) as the documents' Print opens it.
''' </summary>
Public Class ReportsTests

    <Fact>
    Public Sub RptIn_Builds_The_Report_And_Its_Values_From_The_Document()
        TestDb.Connect()
        Using F As New Reports.RPT_IN, V As New Reports.CrystalView
            ' What AP_IN's Print passes: id, type, vendor, module code, currency.
            F.Param.AddRange({"PI-0001", "Apply to GL Account", "V001", "AP-IN", "USD"})
            Assert.True(F.MyReportParam(V))
            Assert.EndsWith("\File\RPT\DORVOLIO_AP_IN_GL_NAME_1.RPT", V.RepPath)
            Assert.Equal(New Object() {"PI-0001", -1, 0S, -1, "Apply to GL Account", "V001", 0S, "AP-IN", "USD", "", 0S, ""}, V.Value.ToArray)
            ' An item document of the sales side prints on the item layout of its own module.
            F.Param(1) = "General Item Sale" : F.Param(3) = "AR-SO"
            Assert.Equal("DORVOLIO_AR_SO_IN_NAME_1.RPT", F.MyReportFile())
        End Using
    End Sub

End Class
