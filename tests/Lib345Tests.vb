Imports CustomClass.CustomModule
''' <summary>
''' The cash book's clearance history (009_Lib4) and the job form's detail list (010_Lib5).
''' </summary>
Public Class Lib345Tests

    <Fact>
    Public Sub CB_CAC_HIS_Shows_What_The_Clearances_Cleared_And_What_Is_Still_Open()
        TestDb.Connect()
        ' Request CAR-T1 of 1,000.00: clearances of 600 and 150 count, a deleted one of 200 does not.
        DeleteTable("dorvolio_cb_cac_det", "var_doc", "=", "CAR-T1")
        DeleteTable("dorvolio_cb_cac", "var_id", "LIKE", "CAC-T%")
        For Each C In {({"CAC-T1", "Posted", 600.0}), ({"CAC-T2", "Open", 150.0}), ({"CAC-T3", "Deleted", 200.0})}
            InsertTable("dorvolio_cb_cac", "var_id", C(0), "var_status", C(1), "dat_date", Now)
            InsertTable("dorvolio_cb_cac_det", "var_id", C(0), "int_line", 1, "var_doc", "CAR-T1", "dou_amount", C(2))
        Next
        Using H As New Lib4.CB_CAC_HIS
            H.Params.Add("CAR-T1") : H.Params.Add(2)
            Dim L = Function(Name As String) H.Controls.Find(Name, True)(0)
            L("L_6").Text = "1,000.00"
            H.Show()
            Assert.Equal(3, CType(L("DGV1"), DataGridView).Rows.Count)
            Assert.Equal("750.00", L("L_7").Text)
            Assert.Equal("250.00", L("L_8").Text)
        End Using
    End Sub

    <Fact>
    Public Sub JC_JOB_Opens_The_Details_Of_The_Job_It_Shows_From_Lib5()
        TestDb.Connect()
        DeleteTable("dorvolio_jc_job", "var_id", "LIKE", "JOB-T%")
        InsertTable("dorvolio_jc_job", "var_id", "JOB-T1", "var_name", "First")
        InsertTable("dorvolio_jc_job", "var_id", "JOB-T2", "var_name", "Second")
        Using J As New Lib5.JC_JOB
            J.Show()
            ARR_INDEX(39) = INDEX_NUM("dorvolio_jc_job", "JOB-T2", "")
            J.B_N.PerformClick()
            ' The detail list opens modally; note it and close it (after any message its load shows).
            Dim Details As Object = Nothing
            Using T As New Timer With {.Interval = 300}
                AddHandler T.Tick, Sub()
                                       Dim Open = Application.OpenForms.Cast(Of Form).Where(Function(W) W.Modal).ToList
                                       Dim Others = Open.Where(Function(W) Not W.GetType.FullName = "Lib5.JC_JPL_HIS").ToList
                                       For Each W As Form In If(Others.Count > 0, Others, Open)
                                           If Others.Count = 0 Then Details = W
                                           W.Close()
                                       Next
                                   End Sub
                T.Start()
                J.MainMenuStrip.Items("M_DETAIL").PerformClick()
            End Using
            Assert.Equal("Lib5", Details.GetType.Assembly.GetName.Name)
            Assert.Equal(New Object() {"JOB-T2", "JC-JOB", ""}, CType(Details.Param, List(Of Object)).ToArray)
        End Using
    End Sub

End Class
