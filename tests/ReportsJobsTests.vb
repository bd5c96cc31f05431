''' <summary>
''' Reports shown in CrystalView from the report files the program ships (File\RPT beside the
''' program; here beside the tests) and their procedures, against the test company database.
''' </summary>
Public Class ReportsJobsTests
    Private Shared ReadOnly RptDir As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ReportsJobsTests).Assembly.Location), "File", "RPT")

    ''' <summary>Shows V as a child of the main window as the print forms do; its grids, one per result set, from the top.</summary>
    Private Shared Function Show(V As Reports.CrystalView) As DataGridView()
        V.MdiParent = CustomModule.F
        V.Show()
        Application.DoEvents()
        Dim Viewer As Control = V.Controls.OfType(Of CrystalDecisions.Windows.Forms.CrystalReportViewer).Single
        Return Viewer.Controls.OfType(Of Panel).Single.Controls.OfType(Of DataGridView).OrderBy(Function(G) G.Top).ToArray
    End Function

    Private Shared Function Rows(G As DataGridView, ParamArray Columns() As String) As String()
        Return G.Rows.Cast(Of DataGridViewRow).Select(Function(R) String.Join("|", Columns.Select(Function(C) Convert.ToString(R.Cells(C).Value)))).ToArray
    End Function

    ''' <summary>A double-click on cell Column of row Row, as the mouse gives it.</summary>
    Private Shared Sub DoubleClick(G As DataGridView, Row As Integer, Column As String)
        G.GetType.GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G, {New DataGridViewCellEventArgs(G.Columns(Column).Index, Row)})
        Application.DoEvents()
    End Sub

    ''' <summary>A posted journal Id of Day moving Amount from account Credit to account Debit (removed by Clean).</summary>
    Private Shared Sub PostedJournal(Id As String, Day As Date, Debit As String, Credit As String, Amount As Double)
        CustomModule.InsertTable("dorvolio_gl_je", "var_id", Id, "dat_date", Day, "var_status", "Posted", "var_desc", "ReportsJobsTests")
        Dim Jid As Object = CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", Id}, Nothing, Nothing)(0)(0)
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", Jid, "int_line", 1, "var_accid", Debit, "dou_debit", Amount)
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", Jid, "int_line", 2, "var_accid", Credit, "dou_credit", Amount)
    End Sub

    ''' <summary>Removes the rows these tests add (also what a broken run left).</summary>
    Private Shared Sub Clean()
        TestDb.Connect()
        Dim Jids As Object() = CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_desc", "=", "ReportsJobsTests"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
        CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "IN", Jids})
        CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "IN", Jids})
        CustomModule.DeleteTable("dorvolio_mt_acc", {"var_id", "IN", New String() {"TRP1", "TRP2"}})
        CustomModule.DeleteTable("dorvolio_ap_in_det", {"var_id", "=", "TRP-IN"})
        CustomModule.DeleteTable("dorvolio_ap_in", {"var_id", "IN", New String() {"TRP-IN", "TRP-A1", "TRP-A2", "TRP-A3"}})
        CustomModule.DeleteTable("dorvolio_ap_py_det", {"var_id", "=", "TRP-P1"})
        CustomModule.DeleteTable("dorvolio_ap_py", {"var_id", "=", "TRP-P1"})
        CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "IN", New String() {"TRPV", "TRPW"}})
        CustomModule.DeleteTable("dorvolio_mt_ven_gro", {"var_id", "=", "TRPG"})
        CustomModule.DeleteTable("dorvolio_ar_in_det", {"var_id", "IN", New String() {"TRP-I1", "TRP-I2"}})
        CustomModule.DeleteTable("dorvolio_ar_py_det", {"var_id", "=", "TRP-R1"})
        CustomModule.DeleteTable("dorvolio_ar_py", {"var_id", "=", "TRP-R1"})
        CustomModule.DeleteTable("dorvolio_ar_rf", {"var_id", "=", "TRP-F1"})
        CustomModule.DeleteTable("dorvolio_ar_in", {"var_id", "IN", New String() {"TRP-I1", "TRP-I2"}})
        CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "TRPC"})
        Dim Lines As Object() = CustomModule.GetTable("dorvolio_sys_pro_pri_2", "int_line", Nothing, {"var_modid", "=", "GL-JE", "AND", "var_name", "=", "TRP template"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
        CustomModule.DeleteTable("dorvolio_sys_sign", {"var_id", "=", "GL-JE", "AND", "int_line", "IN", Lines})
        CustomModule.DeleteTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", "GL-JE", "AND", "var_name", "=", "TRP template"})
    End Sub

    <Fact>
    Public Sub Purchase_Invoice_Print_Shows_Its_Lines_And_Totals()
        Clean()
        CustomModule.InsertTable("dorvolio_ap_in", "var_id", "TRP-IN", "var_type", "Purchase Inventory", "var_venid", "TRPV", "dat_date", #3/5/2024#, "var_cur", "USD", "dou_sub", 30, "dou_net", 30, "var_status", "Open")
        CustomModule.InsertTable("dorvolio_ap_in_det", "var_id", "TRP-IN", "int_line", 1, "var_itemid", "TRPA", "dou_qty", 2, "dou_amt", 20, "dou_net", 20)
        CustomModule.InsertTable("dorvolio_ap_in_det", "var_id", "TRP-IN", "int_line", 2, "var_itemid", "TRPB", "dou_qty", 1, "dou_amt", 10, "dou_net", 10)
        Try
            Using Main As New MT.MAIN, F As New Reports.RPT_IN, V As New Reports.CrystalView
                CustomModule.F = Main : Main.Show()
                ' What AP_IN's Print passes: id, type, vendor, module, currency.
                F.Param.AddRange({"TRP-IN", "Purchase Inventory", "TRPV", "AP-IN", "USD"})
                F.Show()
                Assert.True(F.MyReportParam(V))
                V.RepPath = IO.Path.Combine(RptDir, V.RepPath.Split("\"c).Last)
                Dim G As DataGridView() = Show(V)
                Assert.Equal({"TRP-IN|TRPV|30"}, Rows(G(1), "var_id", "var_venid", "dou_net"))
                Assert.Equal({"1|TRPA|20", "2|TRPB|10"}, Rows(G(2), "int_line", "var_itemid", "dou_net"))
            End Using
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub AP_By_Vendor_Group_Opens_The_Vendors_Documents_And_A_Document_Opens_Its_Invoice()
        Clean()
        CustomModule.InsertTable("dorvolio_mt_ven_gro", "var_id", "TRPG", "var_name", "TRP group")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "TRPV", "var_name", "TRP vendor", "var_groupid", "TRPG")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "TRPW", "var_name", "TRP other vendor")
        Dim Invoices As Object(,) = {{"TRP-A1", "TRPV", #3/5/2024#, 100}, {"TRP-A2", "TRPV", #3/6/2024#, 40}, {"TRP-A3", "TRPW", #3/7/2024#, 7}}
        For i As Integer = 0 To 2
            CustomModule.InsertTable("dorvolio_ap_in", "var_id", Invoices(i, 0), "var_type", "Purchase Inventory", "var_venid", Invoices(i, 1), "dat_date", Invoices(i, 2), "dat_due", Invoices(i, 2),
                                     "var_cur", "USD", "dou_net", Invoices(i, 3), "dou_funnet", Invoices(i, 3), "var_status", "Posted")
        Next
        CustomModule.InsertTable("dorvolio_ap_py", "var_id", "TRP-P1", "var_venid", "TRPV", "dat_date", #3/20/2024#, "var_cur", "USD", "dou_amt", 60, "dou_funamt", 60, "var_status", "Posted")
        CustomModule.InsertTable("dorvolio_ap_py_det", "var_id", "TRP-P1", "int_line", 1, "var_docid", "TRP-A1", "dou_amt", 60)
        Try
            Using Main As New MT.MAIN
                CustomModule.F = Main : Main.Show()
                Using V As Reports.CrystalView = Print("M001D002", 0, "T_VENDOR", "TRPV", "TO_T_VENDOR", "TRPW")
                    Dim Summary As DataGridView = Shown(V)(0)
                    Assert.Equal({"|TRPW|7|0|7", "TRPG|TRPV|140|60|80"}, Rows(Summary, "P_VEN_GRO", "P_VEN", "Invoices", "Payments", "Net Change"))
                    Drill(Summary, 1, "P_VEN_NAME")
                    Dim Detail As Reports.CrystalView = Opened(Main, V)
                    Assert.EndsWith("M001D002_D1.RPT", Detail.RepPath)
                    Dim Documents As DataGridView = Shown(Detail)(0)
                    Assert.Equal({"AP-IN|TRP-A1|100", "AP-IN|TRP-A2|40", "AP-PY|TRP-P1|-60"}, Rows(Documents, "P_MODULE", "P_ID", "Amount"))
                    Drill(Documents, 1, "P_ID")
                    Dim Invoice As Lib1.AP_IN = Main.MdiChildren.OfType(Of Lib1.AP_IN).Single
                    Assert.Equal("TRP-A2", Invoice.Controls.Find("T_ID", True).Single.Text)
                    Invoice.Close()
                    Detail.Close()
                End Using
            End Using
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub AR_Receive_Detail_Opens_What_Settles_An_Invoice_And_A_Receipt_Opens_It()
        Clean()
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "TRPC", "var_name", "TRP customer")
        CustomModule.InsertTable("dorvolio_ar_in", "var_id", "TRP-I1", "var_type", "General Item Sale", "var_cusid", "TRPC", "dat_date", #1/10/2024#, "dat_due", #2/10/2024#, "var_cur", "USD", "dou_net", 100, "dou_funnet", 100, "var_status", "Posted")
        CustomModule.InsertTable("dorvolio_ar_in", "var_id", "TRP-I2", "var_type", "General Item Sale", "var_cusid", "TRPC", "dat_date", #3/10/2024#, "dat_due", #4/10/2024#, "var_cur", "USD", "dou_net", 40, "dou_funnet", 40, "var_status", "Posted")
        CustomModule.InsertTable("dorvolio_ar_in_det", "var_id", "TRP-I1", "int_line", 1, "var_itemid", "TRPA", "dou_qty", 1, "dou_net", 100)
        CustomModule.InsertTable("dorvolio_ar_in_det", "var_id", "TRP-I2", "int_line", 1, "var_itemid", "TRPB", "dou_qty", 1, "dou_net", 40)
        CustomModule.InsertTable("dorvolio_ar_py", "var_id", "TRP-R1", "var_cusid", "TRPC", "dat_date", #3/20/2024#, "var_cur", "USD", "dou_amt", 60, "dou_funamt", 60, "var_status", "Posted")
        CustomModule.InsertTable("dorvolio_ar_py_det", "var_id", "TRP-R1", "int_line", 1, "var_docid", "TRP-I1", "dou_amt", 60)
        Try
            Using Main As New MT.MAIN
                CustomModule.F = Main : Main.Show()
                Using V As Reports.CrystalView = Print("M002D009", 0, "T_CUSTOMER", "TRPC", "TO_T_CUSTOMER", "TRPC")
                    Dim Summary As DataGridView = Shown(V)(0)
                    Assert.Equal({"AR-IN|TRP-I1|100|60|40", "AR-IN|TRP-I2|40|0|40"}, Rows(Summary, "P_MODULE", "P_ID", "Amount", "Received", "Left"))
                    Drill(Summary, 0, "P_ID")
                    Dim Detail As Reports.CrystalView = Opened(Main, V)
                    Assert.EndsWith("M002D009_D1.RPT", Detail.RepPath)
                    Dim Settled As DataGridView = Shown(Detail)(0)
                    Assert.Equal({"AR-IN|TRP-I1|100", "AR-PY|TRP-R1|40"}, Rows(Settled, "P_MODULE", "P_ID", "Left"))
                    Drill(Settled, 1, "P_ID")
                    Dim Receipt As Lib2.AR_PY = Main.MdiChildren.OfType(Of Lib2.AR_PY).Single
                    Assert.Equal("TRP-R1", Receipt.Controls.Find("T_ID", True).Single.Text)
                    Receipt.Close()
                    Detail.Close()
                End Using
            End Using
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub GL_Summary_Opens_Its_Detail_And_The_Detail_Opens_The_Journal()
        Clean()
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TRP1", "var_name", "TRP cash")
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TRP2", "var_name", "TRP sales")
        Dim Dates As Date() = {#3/5/2024#, #4/5/2024#, #5/5/2024#}, Amounts As Double() = {100, 50, 7}
        For i As Integer = 0 To 2
            PostedJournal("TRP-J" & i + 1, Dates(i), "TRP1", "TRP2", Amounts(i))
        Next
        Try
            Using Main As New MT.MAIN, V As New Reports.CrystalView With {.Name = "M004D001", .Text = "General Ledger Summary", .RepPath = RptDir & "\M004D001_M1.RPT"}
                CustomModule.F = Main : Main.Show()
                ' As the report selector passes them: user, currency flag, home currency, sort, order;
                ' then the dates (a range that leaves out the last journal) and the accounts.
                V.ValueDefault.AddRange(New Object() {"ADMIN", 0S, "USD", "Account", "A-Z"})
                V.Value.AddRange(New Object() {"Range", #3/1/2024#, #4/30/2024#, "TRP1", "TRP2"})
                Dim Summary As DataGridView = Show(V)(0)
                Assert.Equal({"TRP1|150|0", "TRP2|0|150"}, Rows(Summary, "P_ACC", "Debit", "Credit"))
                DoubleClick(Summary, 1, "P_ACC")
                Dim Detail As Reports.CrystalView = Main.MdiChildren.OfType(Of Reports.CrystalView).Single(Function(W) W IsNot V)
                Assert.EndsWith("M004D001_D1.RPT", Detail.RepPath)
                Dim Lines As DataGridView = Show(Detail)(0)
                Assert.Equal({"TRP2|TRP-J1|-100", "TRP2|TRP-J2|-150"}, Rows(Lines, "P_ACC", "P_ID", "Balance"))
                DoubleClick(Lines, 1, "Debit")
                Dim Journal As GL_JE = Main.MdiChildren.OfType(Of GL_JE).Single
                Assert.Equal("TRP-J2", Journal.T_ID.Text)
                Journal.Close()
                Detail.Close()
            End Using
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Print_Form_Saves_A_Template_With_Its_Signatures()
        Clean()
        Try
            ' As FL_USER_PRO_PRI_2's New opens the journal's print form.
            Using F As New Reports.RPT_JE With {.Tag = "ADD"}
                F.C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                F.Param.AddRange({"", "GL-JE"})
                F.Show()
                F.C_PRO_PRINT.Text = "TRP template"
                F.DGV.Rows.Add(True, "TRP prepared by", "Accountant", "", False, False, False, 0)
                F.M_SAVE.PerformClick()
            End Using
            Dim T As DataTable = CustomModule.GetTable("dorvolio_sys_pro_pri_2 T INNER JOIN dorvolio_sys_sign S ON S.var_id = T.var_modid AND S.int_line = T.int_line", "T.var_desc, S.var_desc1, S.tin_display", Nothing, {"T.var_modid", "=", "GL-JE", "AND", "T.var_name", "=", "TRP template"}, Nothing, Nothing)
            Assert.Contains("TRP prepared by|True", T.Rows.Cast(Of DataRow).Select(Function(R) CStr(R(1)) & "|" & CStr(R(2))))
            Assert.NotEqual("", CStr(T(0)(0)))
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Print_Form_Closed_Unsaved_Leaves_The_Default_Signatures_As_They_Were()
        TestDb.Connect()
        Try
            ' As FL_USER_PRO_PRI_2's New opens the refund's print form: the new template shows the default lines.
            Using F As New Reports.RPT_RF With {.Tag = "ADD"}
                F.C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                F.Param.AddRange({"", "", "", "AR-RF", ""})
                F.Show()
                F.DGV.Rows(0).Cells(1).Value = "TRP prepared by"
                F.Close()
            End Using
            Assert.Equal("Prepared by", CStr(Scalar("SELECT var_desc1 FROM dorvolio_sys_sign WHERE var_id = 'AR-RF' AND int_line = 0 AND int_sortor = 1")))
        Finally
            CustomModule.UpdateTable("dorvolio_sys_sign", {"var_id", "=", "AR-RF", "AND", "int_line", "=", 0, "AND", "int_sortor", "=", 1}, {"var_desc1", "Prepared by"})
        End Try
    End Sub

    <Fact>
    Public Sub Print_Form_Closed_After_Choosing_Another_Template_Leaves_The_First_Templates_Signatures_As_They_Were()
        Clean()
        Try
            ' Two journal templates whose options the user may change, each with its own signature line.
            For Each L As Integer In {98, 99}
                CustomModule.InsertTable("dorvolio_sys_pro_pri_2", "int_line", L, "var_modid", "GL-JE", "var_name", "TRP template", "var_desc", "0|-1|-1|0|0|0|0|0||-1", "tin_per", 1)
                CustomModule.InsertTable("dorvolio_sys_sign", "var_id", "GL-JE", "int_line", L, "int_sortor", 1, "var_desc1", "Prepared by", "tin_display", 1)
            Next
            ' As GL_JE's Print opens it: the first template chosen, its line edited, the other template chosen, Close.
            Using F As New Reports.RPT_JE
                F.Param.AddRange({"", "GL-JE", ""})
                F.Show()
                F.C_PRO_PRINT.Focus() : F.C_PRO_PRINT.SelectedValue = 98
                F.DGV.Rows(0).Cells(1).Value = "TRP prepared by"
                F.C_PRO_PRINT.SelectedValue = 99
                F.Close()
            End Using
            Assert.Equal("Prepared by", CStr(Scalar("SELECT var_desc1 FROM dorvolio_sys_sign WHERE var_id = 'GL-JE' AND int_line = 98 AND int_sortor = 1")))
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Refund_Print_Form_Closed_After_Choosing_Another_Template_Leaves_The_First_Templates_Signatures_As_They_Were()
        TestDb.Connect()
        Try
            ' Two refund templates whose options the user may change, each with its own signature line.
            For Each L As Integer In {98, 99}
                CustomModule.InsertTable("dorvolio_sys_pro_pri_2", "int_line", L, "var_modid", "AR-RF", "var_name", "TRP template", "var_desc", "0|-1|-1|0|0|0|0||-1", "tin_per", 1)
                CustomModule.InsertTable("dorvolio_sys_sign", "var_id", "AR-RF", "int_line", L, "int_sortor", 1, "var_desc1", "Prepared by", "tin_display", 1)
            Next
            ' As the refund's Print opens it: the first template chosen, its line edited, the other template chosen, Close.
            Using F As New Reports.RPT_RF
                F.Param.AddRange({"", "", "", "AR-RF", ""})
                F.Show()
                F.C_PRO_PRINT.Focus() : F.C_PRO_PRINT.SelectedValue = 98
                F.DGV.Rows(0).Cells(1).Value = "TRP prepared by"
                F.C_PRO_PRINT.SelectedValue = 99
                F.Close()
            End Using
            Assert.Equal("Prepared by", CStr(Scalar("SELECT var_desc1 FROM dorvolio_sys_sign WHERE var_id = 'AR-RF' AND int_line = 98 AND int_sortor = 1")))
        Finally
            CustomModule.DeleteTable("dorvolio_sys_sign", {"var_id", "=", "AR-RF", "AND", "int_line", "IN", New Integer() {98, 99}})
            CustomModule.DeleteTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", "AR-RF", "AND", "int_line", "IN", New Integer() {98, 99}})
        End Try
    End Sub

    <Fact>
    Public Sub Report_Selector_Lists_No_Report_Without_A_Licence_And_Builds_A_Reports_Criteria()
        TestDb.Connect()
        Using F As New Reports.RPT_CTRL
            F.Show()
            Assert.Equal(0, F.MyTotalIndex())
            F.MyReportOption("M004D001", 0)
            F.MyInitializeCriteria("M004D001", 0)
            Dim V As ArrayList = F.MyParamValue("M004D001")
            Assert.Equal(New Object() {"All", "All", "All"}, New Object() {V(0), V(3), V(4)})
        End Using
    End Sub

    <Fact>
    Public Sub Report_Selector_Leaves_A_Range_Empty_When_The_Criterion_Offers_No_All()
        TestDb.Connect()
        CustomModule.DeleteTable("dorvolio_sys_dialog_con", {"var_id", "=", "TRPD001"})
        CustomModule.InsertTable("dorvolio_sys_dialog_con", "var_id", "TRPD001", "int_line", 0, "var_name", "T_TRP Code", "tin_to", 1, "tin_all", 0)
        Try
            Using F As New Reports.RPT_CTRL
                F.Show()
                F.MyInitializeCriteria("TRPD001", 0)
                Assert.Equal(New Object() {"", ""}, F.MyParamValue("TRPD001").ToArray)
                ' A rebuild, as going back to the report does, puts back what was kept.
                F.MyInitializeCriteria("TRPD001", 0)
                Assert.Equal(New Object() {"", ""}, F.MyParamValue("TRPD001").ToArray)
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_sys_dialog_con", {"var_id", "=", "TRPD001"})
        End Try
    End Sub

    <Fact>
    Public Sub Report_Selector_Range_Lets_The_User_Set_The_Dates()
        TestDb.Connect()
        Using F As New Reports.RPT_CTRL
            F.Show()
            ' The tree lists no report without a licence: the report is hung in it as the tree would.
            Dim Tree As TreeView = F.Controls.Find("T_TREE", True).Single
            Tree.SelectedNode = Tree.Nodes.Add("Accounts Payable").Nodes.Add("M001D001", "AP Summary", 0)
            Dim Dates As ComboBox = F.Controls.Find("C_Dates", True).Single
            Dim Pickers = {"D_Dates", "TO_D_Dates"}.Select(Function(N) F.Controls.Find(N, True).Single)
            Dates.SelectedItem = "Range"
            Assert.True(Pickers.All(Function(P) P.Enabled))
            Dates.SelectedItem = "This Month"
            Assert.False(Pickers.Any(Function(P) P.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub Customer_Statement_Shows_The_Running_Balance_And_What_Is_Left_On_Each_Invoice()
        Clean()
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "TRPC", "var_name", "TRP customer")
        CustomModule.InsertTable("dorvolio_ar_in", "var_id", "TRP-I1", "var_cusid", "TRPC", "dat_date", #1/10/2024#, "dat_due", #2/10/2024#, "dou_net", 100, "var_status", "Posted")
        CustomModule.InsertTable("dorvolio_ar_in", "var_id", "TRP-I2", "var_cusid", "TRPC", "dat_date", #3/10/2024#, "dat_due", #4/10/2024#, "dou_net", 40, "var_status", "Posted")
        CustomModule.InsertTable("dorvolio_ar_py", "var_id", "TRP-R1", "var_cusid", "TRPC", "dat_date", #3/20/2024#, "dou_amt", 60, "var_status", "Posted")
        CustomModule.InsertTable("dorvolio_ar_py_det", "var_id", "TRP-R1", "int_line", 1, "var_docid", "TRP-I1", "dou_amt", 60)
        CustomModule.InsertTable("dorvolio_ar_rf", "var_id", "TRP-F1", "var_cusid", "TRPC", "dat_date", #3/25/2024#, "dou_amt", 10, "var_status", "Posted")
        Try
            Using Main As New MT.MAIN, V As New Reports.CrystalView With {.RepPath = RptDir & "\DORVOLIO_AR_CS.RPT"}
                CustomModule.F = Main : Main.Show()
                ' As RPT_CS passes them: customer, header, logo, currency, statement date, period
                ' (0: all as of the statement date), range, from, to, opening balance, symbol, template.
                V.Value.AddRange(New Object() {"TRPC", 0, "", "USD", #4/30/2024#, 0S, "All", #1/1/2024#, #4/30/2024#, 0S, 0S, ""})
                Dim G As DataGridView() = Show(V)
                Assert.Equal({"TRP-I1|100", "TRP-I2|140", "TRP-R1|80", "TRP-F1|90"}, Rows(G(1), "Document No", "Balance"))
                Assert.Equal({"TRP-I1|40", "TRP-I2|40"}, Rows(G(2), "Document No", "Balance"))
            End Using
        Finally
            Clean()
        End Try
    End Sub

    ''' <summary>
    ''' Report Code in layout Layout as the Report Selector prints it, once the criteria controls Criteria
    ''' (name, value pairs) are set. Its tree lists nothing without a licence (the test above): the
    ''' report's node is put in it and selected, which builds the report's layouts and criteria.
    ''' </summary>
    Private Shared Function Print(Code As String, Layout As Integer, ParamArray Criteria() As Object) As Reports.CrystalView
        Using F As New Reports.RPT_CTRL
            F.Show()
            Dim Tree As TreeView = F.Controls.Find("T_TREE", True)(0)
            Tree.SelectedNode = Tree.Nodes.Add(Code).Nodes.Add(Code, Code)
            Dim Name As ComboBox = F.Controls.Find("C_NAME", True)(0)
            Name.SelectedIndex = Layout
            For i As Integer = 0 To Criteria.Length - 1 Step 2
                Dim C As Control = F.Controls.Find(CStr(Criteria(i)), True)(0)
                If TypeOf C Is DateTimePicker Then DirectCast(C, DateTimePicker).Value = Criteria(i + 1) Else C.Text = CStr(Criteria(i + 1))
            Next
            Dim V As New Reports.CrystalView With {.Name = Code, .Text = Name.Text, .RepPath = RptDir & "\" & CStr(Name.SelectedValue)}
            V.ValueDefault.AddRange(New Object() {"ADMIN", 0S, "USD", F.Controls.Find("C_SORT", True)(0).Text, "A-Z"})
            V.Value.AddRange(F.MyParamValue(Code))
            Return V
        End Using
    End Function

    ''' <summary>Show(V), failing with the message of a report that cannot be read rather than waiting on it.</summary>
    Private Shared Function Shown(V As Reports.CrystalView) As DataGridView()
        Dim G As DataGridView() = Nothing
        Assert.Empty(TestDb.Answer(Sub() G = Show(V)))
        Return G
    End Function

    ''' <summary>DoubleClick, failing with the message of a report it opens that cannot be read rather than waiting on it.</summary>
    Private Shared Sub Drill(G As DataGridView, Row As Integer, Column As String)
        Assert.Empty(TestDb.Answer(Sub() DoubleClick(G, Row, Column)))
    End Sub

    ''' <summary>The drill-down window V opened, the one child of Main besides V.</summary>
    Private Shared Function Opened(Main As Form, V As Form) As Reports.CrystalView
        Return Main.MdiChildren.OfType(Of Reports.CrystalView).Single(Function(W) W IsNot V)
    End Function

    ''' <summary>Removes the stock and the cards the inventory and card report tests add.</summary>
    Private Shared Sub CleanDrill()
        TestDb.Connect()
        CustomModule.DeleteTable("dorvolio_sl_ic_tran", {"var_itemid", "=", "TRP-I"})
        CustomModule.DeleteTable("dorvolio_ic_ia", {"var_desc", "=", "ReportsJobsTests"})
        CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "TRP-I"})
        CustomModule.DeleteTable("dorvolio_mt_loc", {"var_id", "=", "TRP-L"})
        CustomModule.DeleteTable("pos_card_tran", {"var_cardid", "=", "TRP-K1"})
        CustomModule.DeleteTable("pos_card", {"var_id", "IN", New String() {"TRP-K1", "TRP-K2"}})
    End Sub

    <Fact>
    Public Sub Inventory_Balance_By_Batch_Opens_The_Batch_Lines_And_A_Line_Opens_Its_Document()
        CleanDrill()
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "TRP-I", "var_name", "TRP item", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "TRP-L", "var_name", "TRP store")
        ' Adjustments: 3 in on batch 990002 before the period, 10 in on batch 990001 and 4 out of it in the period.
        For Each A As Object() In New Object()() {New Object() {"TRP-A0", #1/5/2024#, 990002, 3}, New Object() {"TRP-A1", #3/5/2024#, 990001, 10}, New Object() {"TRP-A2", #4/5/2024#, 990001, -4}}
            CustomModule.InsertTable("dorvolio_ic_ia", "var_id", A(0), "dat_date", A(1), "var_status", "Posted", "var_desc", "ReportsJobsTests")
            CustomModule.InsertTable("dorvolio_sl_ic_tran", "var_modid", "IC-IA", "var_docid", A(0), "int_line", 1, "var_itemid", "TRP-I", "var_locid", "TRP-L",
                                     "int_batchno", A(2), "dat_date", A(1), "dou_qty", A(3), "dou_cost", 2)
        Next
        Try
            Using Main As New MT.MAIN
                CustomModule.F = Main : Main.Show()
                Using V As Reports.CrystalView = Print("M003D004", 1, "C_Dates", "Range", "D_Dates", #3/1/2024#, "TO_D_Dates", #4/30/2024#,
                                                       "T_LOCATION", "TRP-L", "TO_T_LOCATION", "TRP-L", "T_ITEM", "TRP-I", "TO_T_ITEM", "TRP-I")
                    Dim Batches As DataGridView = Shown(V)(0)
                    Assert.Equal({"990001|0|10|4|6", "990002|3|0|0|3"}, Rows(Batches, "P_BATCH", "Opening", "In", "Out", "Closing"))
                    Drill(Batches, 0, "Closing")
                    Dim Lines As Reports.CrystalView = Opened(Main, V)
                    Assert.EndsWith("M003D001_D1_1.RPT", Lines.RepPath)
                    Dim G As DataGridView = Shown(Lines)(0)
                    Assert.Equal({"TRP-A1|10|0|10", "TRP-A2|0|4|6"}, Rows(G, "P_ID", "In", "Out", "Balance"))
                    Drill(G, 1, "Out")
                    Dim Doc As Form = Main.MdiChildren.OfType(Of Lib3.IC_IA).Single
                    Assert.Equal("TRP-A2", Doc.Controls.Find("T_ID", True)(0).Text)
                    Doc.Close()
                    Lines.Close()
                End Using
            End Using
        Finally
            CleanDrill()
        End Try
    End Sub

    <Fact>
    Public Sub Inventory_Balance_By_Batch_Shows_A_Batch_In_One_Row_Whatever_Document_Wrote_Its_Lot()
        CleanDrill()
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "TRP-I", "var_name", "TRP item", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "TRP-L", "var_name", "TRP store")
        ' Batch 990001: 10 in by an adjustment (no lot stored as NULL), 4 out by a sale (no lot stored as 0).
        CustomModule.InsertTable("dorvolio_sl_ic_tran", "var_modid", "IC-IA", "var_docid", "TRP-A1", "int_line", 1, "var_itemid", "TRP-I", "var_locid", "TRP-L",
                                 "int_batchno", 990001, "dat_date", #3/5/2024#, "dou_qty", 10, "dou_cost", 2)
        CustomModule.InsertTable("dorvolio_sl_ic_tran", "var_modid", "AR-IN", "var_docid", "TRP-S1", "int_line", 1, "var_itemid", "TRP-I", "var_locid", "TRP-L",
                                 "int_batchno", 990001, "int_lotid", 0, "dat_date", #3/6/2024#, "dou_qty", -4, "dou_cost", 2)
        Try
            Using Main As New MT.MAIN
                CustomModule.F = Main : Main.Show()
                Using V As Reports.CrystalView = Print("M003D004", 1, "C_Dates", "Range", "D_Dates", #3/1/2024#, "TO_D_Dates", #4/30/2024#,
                                                       "T_LOCATION", "TRP-L", "TO_T_LOCATION", "TRP-L", "T_ITEM", "TRP-I", "TO_T_ITEM", "TRP-I")
                    Assert.Equal({"990001|0|10|4|6"}, Rows(Shown(V)(0), "P_BATCH", "Opening", "In", "Out", "Closing"))
                End Using
            End Using
        Finally
            CleanDrill()
        End Try
    End Sub

    <Fact>
    Public Sub Income_Statement_By_Month_Opens_The_Accounts_Detail_Of_The_Month_Clicked()
        Clean()
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TRP1", "var_name", "TRP cost", "int_typeid", 13)
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TRP2", "var_name", "TRP sales", "int_typeid", 11)
        ' Sales of 100 in February and 70 in March; costs of 5 in March and 9 after the period's end.
        For Each J As Object() In New Object()() {New Object() {"TRP-J1", #2/10/2024#, "TRP2", 0, 100}, New Object() {"TRP-J2", #3/5/2024#, "TRP2", 0, 70},
                                   New Object() {"TRP-J3", #3/1/2024#, "TRP1", 5, 0}, New Object() {"TRP-J4", #3/20/2024#, "TRP1", 9, 0}}
            CustomModule.InsertTable("dorvolio_gl_je", "var_id", J(0), "dat_date", J(1), "var_status", "Posted", "var_desc", "ReportsJobsTests")
            Dim Jid As Object = CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", J(0)}, Nothing, Nothing)(0)(0)
            CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", Jid, "int_line", 1, "var_accid", J(2), "dou_debit", J(3), "dou_credit", J(4))
        Next
        Try
            Using Main As New MT.MAIN
                CustomModule.F = Main : Main.Show()
                Using V As Reports.CrystalView = Print("M005D005", 0, "C_Dates", "Range", "D_Dates", #1/1/2024#, "TO_D_Dates", #3/15/2024#,
                                                       "T_ACCOUNT", "TRP1", "TO_T_ACCOUNT", "TRP2")
                    Dim Months As DataGridView = Shown(V)(0)
                    Assert.Equal({"TRP2|100|70|170", "TRP1|0|5|5"}, Rows(Months, "P_ACC", "M2", "M3", "P_ACC_TOTAL"))
                    Drill(Months, 0, "M2")
                    Dim Detail As Reports.CrystalView = Opened(Main, V)
                    Assert.EndsWith("M004D001_D1.RPT", Detail.RepPath)
                    Dim Lines As DataGridView = Shown(Detail)(0)
                    Assert.Equal({"TRP2|TRP-J1|-100"}, Rows(Lines, "P_ACC", "P_ID", "Balance"))
                    Drill(Lines, 0, "Credit")
                    Dim Journal As GL_JE = Main.MdiChildren.OfType(Of GL_JE).Single
                    Assert.Equal("TRP-J1", Journal.T_ID.Text)
                    Journal.Close()
                    Detail.Close()
                End Using
            End Using
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Balance_Sheets_Carry_The_Earnings_In_Equity_So_They_Balance_In_Each_Month()
        Clean()
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TRP1", "var_name", "TRP cash", "int_typeid", 1)
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TRP2", "var_name", "TRP sales", "int_typeid", 11)
        ' Sales of 120 for cash in February, 30 of them returned in March.
        PostedJournal("TRP-J1", #2/10/2024#, "TRP1", "TRP2", 120)
        PostedJournal("TRP-J2", #3/5/2024#, "TRP2", "TRP1", 30)
        Try
            Using Main As New MT.MAIN
                CustomModule.F = Main : Main.Show()
                Using V As Reports.CrystalView = Print("M005D001", 0, "C_Dates", "Range", "TO_D_Dates", #3/31/2024#, "T_ACCOUNT", "TRP1", "TO_T_ACCOUNT", "TRP2")
                    Assert.Equal({"Cash and Bank|TRP cash|90", "Equity|Net Profit (Loss)|90"}, Rows(Shown(V)(0), "Type", "P_ACC_NAME", "Amount"))
                End Using
                Using V As Reports.CrystalView = Print("M005D002", 0, "C_Dates", "Range", "TO_D_Dates", #3/31/2024#, "T_ACCOUNT", "TRP1", "TO_T_ACCOUNT", "TRP2")
                    Assert.Equal({"TRP1|0|120|90", "|0|120|90"}, Rows(Shown(V)(0), "P_ACC", "M1", "M2", "M3"))
                End Using
            End Using
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Card_History_Opens_The_Cards_Running_Balance_And_A_Transaction_Opens_It()
        CleanDrill()
        CustomModule.InsertTable("pos_card", "var_id", "TRP-K1", "var_typeid", "TRP")
        CustomModule.InsertTable("pos_card", "var_id", "TRP-K2", "var_typeid", "TRP")
        ' 100 put on TRP-K1 before the period; in it 30 moved to TRP-K2 and 20 refunded.
        For Each T As Object() In New Object()() {New Object() {"TRP-T1", #1/5/2024#, "Refill", "", 100}, New Object() {"TRP-T2", #2/5/2024#, "Transfer", "TRP-K2", 30},
                                   New Object() {"TRP-T3", #3/5/2024#, "Refund", "", 20}}
            CustomModule.InsertTable("pos_card_tran", "var_id", T(0), "dat_date", T(1), "var_cardid", "TRP-K1", "var_type", T(2), "var_tocardid", T(3),
                                     "dou_amt", T(4), "dou_point", 0)
        Next
        Try
            Using Main As New MT.MAIN
                CustomModule.F = Main : Main.Show()
                Using V As Reports.CrystalView = Print("M010D001", 0, "C_Dates", "Range", "D_Dates", #2/1/2024#, "TO_D_Dates", #3/31/2024#,
                                                       "T_CARD", "TRP-K1", "TO_T_CARD", "TRP-K2")
                    Dim Cards As DataGridView = Shown(V)(0)
                    Assert.Equal({"TRP-K1|0|30|20|50", "TRP-K2|30|0|0|30"}, Rows(Cards, "P_ID", "Transfer In", "Transfer Out", "Refund", "Balance"))
                    Drill(Cards, 0, "Balance")
                    Dim History As Reports.CrystalView = Opened(Main, V)
                    Assert.EndsWith("M010D003_M3.RPT", History.RepPath)
                    Dim G As DataGridView = Shown(History)(0)
                    Assert.Equal({"TRP-T1|100|0|100", "TRP-T2|0|30|70", "TRP-T3|0|20|50"}, Rows(G, "P_ID", "Amount In", "Amount Out", "Balance"))
                    Drill(G, 1, "P_ID")
                    Dim Tran As Form = Main.MdiChildren.OfType(Of POS.POS_CARD_TRAN).Single
                    Assert.Equal("TRP-T2", Tran.Controls.Find("T_ID", True)(0).Text)
                    Tran.Close()
                    History.Close()
                End Using
            End Using
        Finally
            CleanDrill()
        End Try
    End Sub

End Class
