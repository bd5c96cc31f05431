Imports System.IO
Imports System.Reflection
Imports OfficeOpenXml
Imports Xunit
Imports ImportExport

''' <summary>
''' The import and export jobs of SYS_IE, run as OK runs them after the file dialog: the dialog is
''' shown (Form_Load), FilePath set, then its worker; imports keep the dialog's default, Override
''' Existing.
''' </summary>
Public Class ImportExportJobsTests

    Private Shared Sub Run(Dialog As Form, FilePath As String, Work As String, ParamArray Range() As String)
        Using F As Form = Dialog
            F.Show()
            F.GetType().GetField("FilePath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, FilePath)
            If Range.Length = 2 Then
                F.GetType().GetField("RangeFrom", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, Range(0))
                F.GetType().GetField("RangeTo", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, Range(1))
            End If
            TestDb.CloseMessages(Sub()
                                     CallByName(F, Work, CallType.Method)
                                     Dim Until As Date = Now.AddSeconds(10)
                                     While F.Visible AndAlso Now < Until
                                         Application.DoEvents()
                                     End While
                                 End Sub)
        End Using
    End Sub

    Private Shared Function Name(Table As String, Id As String) As Object
        Dim Rows As DataTable = CustomModule.GetTable(Table, "var_name", Nothing, {"var_id", "=", Id}, Nothing, Nothing)
        Return If(Rows.Rows.Count = 0, Nothing, Rows.Rows(0)(0))
    End Function

    ' Currency: the export's sheet goes back in through the import; a deleted row comes back, and
    ' in update mode a name changed in the sheet replaces the stored one.
    <Fact>
    Public Sub Currency_Export_Then_Import_Brings_Rows_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.DeleteTable("dorvolio_mt_cur", {"var_id", "IN", New String() {"IEA", "IEB"}})
        CustomModule.InsertTable("dorvolio_mt_cur", "var_id", "IEA", "var_name", "Test A", "var_type", "Home To Foreign", "tin_inactive", 1)
        CustomModule.InsertTable("dorvolio_mt_cur", "var_id", "IEB", "var_name", "Test B", "var_type", "Home To Foreign")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_CUR, "currency"), FilePath, "EXP_GENERAL", "IEA", "IEB")
            CustomModule.DeleteTable("dorvolio_mt_cur", {"var_id", "=", "IEA"})
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets("SHEET1")
                Assert.Equal("IEB", Sheet.Cells(3, 1).Value)
                Sheet.Cells(3, 2).Value = "Renamed B"
                Book.Save()
            End Using
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_CUR, "currency"), FilePath, "IMP_GENERAL")
            Assert.Equal("Test A", Name("dorvolio_mt_cur", "IEA"))
            Assert.Equal(True, CustomModule.GetTable("dorvolio_mt_cur", "tin_inactive", Nothing, {"var_id", "=", "IEA"}, Nothing, Nothing).Rows(0)(0))
            Assert.Equal("Renamed B", Name("dorvolio_mt_cur", "IEB"))
        Finally
            CustomModule.DeleteTable("dorvolio_mt_cur", {"var_id", "IN", New String() {"IEA", "IEB"}})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Purchase order: the export's two sheets go back in through the import; the deleted order
    ' and its line come back with the totals the import works out.
    <Fact>
    Public Sub Purchase_Order_Export_Then_Import_Brings_The_Order_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEV", "var_name", "IE Vendor", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "IEL", "var_name", "IE Store")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI", "var_name", "IE Item", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_ap_po", "var_id", "IEPO1", "var_type", "Purchase Inventory", "var_venid", "IEV", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 4, 4), "var_cur", "USD", "dou_taxper", 10)
        CustomModule.InsertTable("dorvolio_ap_po_det", "var_id", "IEPO1", "var_type", "Purchase Inventory", "int_line", 1, "var_itemid", "IEI", "var_locid", "IEL", "var_uomid", "PCS", "dou_qty", 4, "dou_cost", 2.5, "dou_amt", 10, "dou_net", 10, "tin_vat", 1)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.AP_PO, "purchase order"), FilePath, "EXP_GENERAL", "IEPO1", "IEPO1")
            CustomModule.DeleteTable("dorvolio_ap_po_det", {"var_id", "=", "IEPO1"})
            CustomModule.DeleteTable("dorvolio_ap_po", {"var_id", "=", "IEPO1"})
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.AP_PO, "purchase order"), FilePath, "ImportPurchaseOrders")
            Dim Order As DataRow = CustomModule.GetTable("dorvolio_ap_po", "var_venid, dou_sub, dou_taxdol, dou_net, dat_due", Nothing, {"var_id", "=", "IEPO1"}, Nothing, Nothing).Rows(0)
            Assert.Equal({"IEV", 10.0, 1.0, 11.0, New Date(2024, 4, 4)}, Order.ItemArray)
            Dim Line As DataRow = CustomModule.GetTable("dorvolio_ap_po_det", "var_itemid, var_locid, dou_qty, dou_cost, dou_taxdol", Nothing, {"var_id", "=", "IEPO1"}, Nothing, Nothing).Rows(0)
            Assert.Equal({"IEI", "IEL", 4.0, 2.5, 1.0}, Line.ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ap_po_det", {"var_id", "=", "IEPO1"})
            CustomModule.DeleteTable("dorvolio_ap_po", {"var_id", "=", "IEPO1"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI"})
            CustomModule.DeleteTable("dorvolio_mt_loc", {"var_id", "=", "IEL"})
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEV"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Profit and loss by class (Excel report M005D012 of the report selector): the month's posted
    ' lines of the class, with the gross and net profit worked out by the sheet's formulas.
    <Fact>
    Public Sub Profit_And_Loss_By_Class_Sheet_Sums_The_Month_Of_The_Class()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_cla", "var_id", "IEC", "var_name", "IE Class")
        CustomModule.InsertTable("dorvolio_gl_je", "int_jid", 99901, "var_id", "IEJE1", "dat_date", New Date(2024, 3, 10), "var_cur", "USD", "var_status", "Posted")
        Dim Lines(,) As Object = {{"1000", 150, 0}, {"4000", 0, 150}, {"5000", 60, 0}, {"1200", 0, 60}, {"6100", 15, 0}, {"1000", 0, 15}}
        For i As Integer = 0 To 5
            CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", 99901, "int_line", i + 1, "var_accid", Lines(i, 0), "dou_debit", Lines(i, 1), "dou_credit", Lines(i, 2), "var_claid", "IEC")
        Next
        Try
            Dim Report As New SYS_IE(SYS_IE.IMP_EXP.Excel_Report, SYS_IE.FORM_NAME.XLS_SHW_REP, "profit and loss") With {
                .RPT_ID = "M005D012", .RPT_NAME = 0, .RPT_TYPE = 0,
                .RPT_PARAM = {"D1", "ADMIN", "D2", 0, "D3", "USD", "D4", "Account", "D5", "A-Z", "P1", "2024", "P2", "March", "P3", "", "P4", "", "P5", "IEC", "P6", "IEC"}}
            Run(Report, FilePath, "EXP_RPT_M005D012_M1")
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets("SHEET1")
                Book.Workbook.Calculate()
                Dim Labels As List(Of String) = Enumerable.Range(1, Sheet.Dimension.End.Row).Select(Function(r) CStr(Sheet.Cells(r, 1).Value)).ToList
                Assert.Equal("IEC", Sheet.Cells(3, 2).Value)
                Assert.Equal(90.0, CDbl(Sheet.Cells(Labels.IndexOf("Gross Profit") + 1, 2).Value))
                Assert.Equal(75.0, CDbl(Sheet.Cells(Labels.IndexOf("Net Profit ( Loss )") + 1, 2).Value))
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "=", 99901})
            CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "=", 99901})
            CustomModule.DeleteTable("dorvolio_mt_cla", {"var_id", "=", "IEC"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Items: the Item List the item form exports (SYS_IE) goes back in through the item import
    ' (SYS_IE_ITE, Item only); the deleted item comes back with its base unit and its accounts.
    <Fact>
    Public Sub Item_List_Export_Then_Item_Import_Brings_The_Item_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "IEU", "var_name", "IE Unit")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI2", "var_name", "IE Item 2", "var_type", "Inventory Part", "var_uomid", "IEU", "tin_vat", 1)
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI2", "var_uomid", "IEU", "int_line", 1, "dou_con", 1, "tin_pur", 1, "tin_sal", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_mt_acc_set", "var_type", "IC", "var_groupid", "IEI2", "var_subgroupid", "NA", "var_accid", "1200")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_ITE, "item"), FilePath, "EXP_GENERAL", "IEI2", "IEI2")
            CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "IEI2"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI2"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI2"})
            Dim Import As New SYS_IE_ITE(SYS_IE_ITE.IMP_EXP.IMP, SYS_IE_ITE.FORM_NAME.MT_ITE, "item")
            CType(Import.Controls.Find("K_LIST", True)(0), CheckedListBox).SetItemChecked(1, True)
            Run(Import, FilePath, "ImportItems")
            Assert.Equal({"IE Item 2", "Inventory Part", "IEU", True}, CustomModule.GetTable("dorvolio_mt_ite", "var_name, var_type, var_uomid, tin_vat", Nothing, {"var_id", "=", "IEI2"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal(1, CustomModule.GetTable("dorvolio_mt_ite_uom", "var_uomid", Nothing, {"var_id", "=", "IEI2", "AND", "tin_def", "=", 1}, Nothing, Nothing).Rows.Count)
            Assert.Equal("1200", CustomModule.GetTable("dorvolio_mt_acc_set", "var_accid", Nothing, {"var_type", "=", "IC", "AND", "var_groupid", "=", "IEI2"}, Nothing, Nothing).Rows(0)(0))
        Finally
            CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "IEI2"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI2"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI2"})
            CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "=", "IEU"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Items with units, assemblies, prices and an optional field: the Item List's sheets go back in
    ' through the item import with every section ticked; the deleted unit, component and field
    ' value come back, the price changed in SHEET4 is stored with a line of price history, the
    ' unchanged price of the other item gets none.
    <Fact>
    Public Sub Item_List_Export_Then_Item_Import_Brings_Units_Assemblies_And_Prices_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        Dim Items As Object() = {"IEA3", "IEI3"}
        Dim Clean As Action = Sub()
                                  For Each T As String In {"dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_ass", "dorvolio_mt_ite_pri", "dorvolio_mt_ite_pri_his"}
                                      CustomModule.DeleteTable(T, {"var_id", "IN", Items})
                                  Next
                                  CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "IN", Items})
                                  CustomModule.DeleteTable("dorvolio_mt_of_value", {"int_id", "=", 9901})
                              End Sub
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "IEU3", "var_name", "IE Piece")
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "IEB3", "var_name", "IE Box")
        CustomModule.InsertTable("dorvolio_mt_of", "int_id", 9901, "var_name", "IE Colour", "tin_ite", 1)
        For Each Item As String() In {({"IEA3", "IE Kit 3", "Inventory Assembly"}), ({"IEI3", "IE Part 3", "Inventory Part"})}
            CustomModule.InsertTable("dorvolio_mt_ite", "var_id", Item(0), "var_name", Item(1), "var_type", Item(2), "var_uomid", "IEU3")
            CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", Item(0), "var_uomid", "IEU3", "int_line", 1, "dou_con", 1, "tin_def", 1)
        Next
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI3", "var_uomid", "IEB3", "int_line", 2, "dou_con", 12, "tin_sal", 0)
        CustomModule.InsertTable("dorvolio_mt_ite_ass", "var_id", "IEA3", "var_itemid", "IEI3", "var_uomid_ass", "IEU3", "var_uomid", "IEB3", "int_line", 1, "dou_qty", 3)
        CustomModule.InsertTable("dorvolio_mt_ite_pri", "var_id", "IEA3", "var_pricecode", "RETAIL", "var_uomid", "IEU3", "var_cur", "USD", "int_line", 1, "dou_price", 9)
        CustomModule.InsertTable("dorvolio_mt_ite_pri", "var_id", "IEI3", "var_pricecode", "RETAIL", "var_uomid", "IEB3", "var_cur", "USD", "int_line", 1, "dou_price", 28)
        CustomModule.InsertTable("dorvolio_mt_of_value", "int_id", 9901, "var_modid", "MT_ITE", "var_num", "IEI3", "var_value", "Red")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_ITE, "item"), FilePath, "EXP_GENERAL", "IEA3", "IEI3")
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Row As Func(Of String, Integer, Object()) = Function(S, R) Enumerable.Range(1, Book.Workbook.Worksheets(S).Dimension.End.Column).Select(Function(C) Book.Workbook.Worksheets(S).Cells(R, C).Value).ToArray
                Assert.Equal({"IEI3", "IEB3", 12.0, 1.0, 0.0, 0.0}, Row("SHEET2", 2))
                Assert.Equal({"IEA3", "IEI3", "IEU3", "IEB3", 3.0}, Row("SHEET3", 2))
                Assert.Equal({"Item ID", "Item Name", "UOM Code", "Currency Code", "RETAIL"}, Row("SHEET4", 1))
                Assert.Equal({"IEI3", "IE Part 3", "IEB3", "USD", 28.0}, Row("SHEET4", 3))
                Assert.Equal({"IEI3", "IE Part 3", "Red"}, Row("SHEET5", 3))
            End Using
            SetCells(FilePath, "SHEET4", 3, 5, 30)
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_uomid", "=", "IEB3"})
            CustomModule.DeleteTable("dorvolio_mt_ite_ass", {"var_id", "=", "IEA3"})
            CustomModule.DeleteTable("dorvolio_mt_of_value", {"int_id", "=", 9901})
            Dim Import As New SYS_IE_ITE(SYS_IE_ITE.IMP_EXP.IMP, SYS_IE_ITE.FORM_NAME.MT_ITE, "item")
            For i As Integer = 0 To 4
                CType(Import.Controls.Find("K_LIST", True)(0), CheckedListBox).SetItemChecked(i, True)
            Next
            Run(Import, FilePath, "ImportItems")
            Assert.Equal({12D, True, False, False}, CustomModule.GetTable("dorvolio_mt_ite_uom", "dou_con, tin_pur, tin_sal, tin_def", Nothing, {"var_id", "=", "IEI3", "AND", "var_uomid", "=", "IEB3"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"IEI3", "IEU3", "IEB3", 3.0}, CustomModule.GetTable("dorvolio_mt_ite_ass", "var_itemid, var_uomid_ass, var_uomid, dou_qty", Nothing, {"var_id", "=", "IEA3"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal(30.0, CustomModule.GetTable("dorvolio_mt_ite_pri", "dou_price", Nothing, {"var_id", "=", "IEI3", "AND", "var_pricecode", "=", "RETAIL", "AND", "var_uomid", "=", "IEB3"}, Nothing, Nothing).Rows(0)(0))
            Assert.Equal({30.0}, CustomModule.GetTable("dorvolio_mt_ite_pri_his", "dou_price", Nothing, {"var_id", "IN", Items}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) CDbl(R(0))).ToArray)
            Assert.Equal("Red", CustomModule.GetTable("dorvolio_mt_of_value", "var_value", Nothing, {"int_id", "=", 9901, "AND", "var_num", "=", "IEI3"}, Nothing, Nothing).Rows(0)(0))
        Finally
            Clean()
            CustomModule.DeleteTable("dorvolio_mt_of", {"int_id", "=", 9901})
            CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "IN", New Object() {"IEU3", "IEB3"}})
            File.Delete(FilePath)
        End Try
    End Sub

    ' An import refuses its file from its worker thread, as Import starts it: the message shows on
    ' the UI thread, modal.
    <Fact>
    Public Sub Import_Worker_Shows_Its_Message_On_The_UI_Thread()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        Using Book As New ExcelPackage
            With Book.Workbook.Worksheets.Add("SHEET1")
                .Cells(1, 1).Value = "var_id" : .Cells(1, 2).Value = "var_name" : .Cells(2, 2).Value = "IE No Code"
            End With
            Book.SaveAs(New FileInfo(FilePath))
        End Using
        Dim Seen As New List(Of Boolean)
        Try
            Using F As New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_CUR, "currency")
                F.Show()
                F.GetType().GetField("FilePath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, FilePath)
                Dim Worker As New Threading.Thread(AddressOf F.IMP_GENERAL) With {.IsBackground = True}
                Dim Texts As List(Of String) = TestDb.Answer(Sub()
                                                                 Worker.Start()
                                                                 Dim Until As Date = Now.AddSeconds(10)
                                                                 While Worker.IsAlive AndAlso Now < Until
                                                                     Application.DoEvents()
                                                                 End While
                                                             End Sub, Function(Box)
                                                                           Seen.Add(Not Box.InvokeRequired)
                                                                           Return False
                                                                       End Function)
                Assert.Equal({"The name cannot be blank. Please specify a name in line number: 2"}, Texts)
                Assert.True(Seen.Single)
            End Using
        Finally
            File.Delete(FilePath)
        End Try
    End Sub

    ' Customers (the customer list's Export and Import): the exported sheet goes back in; the
    ' deleted customer comes back with its group and codes, and the phone changed in the sheet.
    <Fact>
    Public Sub Customer_Export_Then_Import_Brings_The_Customer_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_cus_gro", "var_id", "IECG", "var_name", "IE Group")
        CustomModule.InsertTable("dorvolio_mt_pmt_term", "var_id", "IET", "var_name", "IE Term")
        CustomModule.InsertTable("dorvolio_mt_pmt_meth", "var_id", "IEM", "var_name", "IE Method")
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "IECUS1", "var_name", "IE CUSTOMER", "var_tel1", "111", "var_cur", "USD", "var_groupid", "IECG",
                                 "var_accid", "1100", "var_pricecode", "RETAIL", "var_term", "IET", "var_pmttype", "IEM")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.Customer, "customer"), FilePath, "EXP_GENERAL", "IECUS1", "IECUS1")
            CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "IECUS1"})
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Book.Workbook.Worksheets("SHEET1").Cells(2, 6).Value = "222"
                Book.Save()
            End Using
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.Customer, "customer"), FilePath, "ImportCustomers")
            Assert.Equal({"IE CUSTOMER", "222", "IECG", "1100", "RETAIL", "IET", "IEM", False},
                         CustomModule.GetTable("dorvolio_mt_cus", "var_name, var_tel1, var_groupid, var_accid, var_pricecode, var_term, var_pmttype, tin_inactive", Nothing, {"var_id", "=", "IECUS1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "IECUS1"})
            CustomModule.DeleteTable("dorvolio_mt_pmt_meth", {"var_id", "=", "IEM"})
            CustomModule.DeleteTable("dorvolio_mt_pmt_term", {"var_id", "=", "IET"})
            CustomModule.DeleteTable("dorvolio_mt_cus_gro", {"var_id", "=", "IECG"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Vendors (the vendor list's Export and Import): the deleted vendor comes back with its payment
    ' method and the other codes it was saved with.
    <Fact>
    Public Sub Vendor_Export_Then_Import_Brings_The_Vendor_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_pmt_meth", "var_id", "IEVM", "var_name", "IE Method")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEVEN1", "var_name", "IE VENDOR", "var_cur", "USD", "var_accid", "2000", "var_pmttype", "IEVM", "dou_limit", 500)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.Vendor, "vendor"), FilePath, "EXP_GENERAL", "IEVEN1", "IEVEN1")
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEVEN1"})
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.Vendor, "vendor"), FilePath, "ImportVendors")
            Assert.Equal({"IE VENDOR", "USD", "2000", "IEVM", 500.0}, CustomModule.GetTable("dorvolio_mt_ven", "var_name, var_cur, var_accid, var_pmttype, dou_limit", Nothing, {"var_id", "=", "IEVEN1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEVEN1"})
            CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "IEVEN1"})
            CustomModule.DeleteTable("dorvolio_mt_pmt_meth", {"var_id", "=", "IEVM"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' VAT return (Excel report M007D006 of the report selector, as it runs it): the month's posted
    ' purchase and sales invoices fill the return's template through the Excel stand-in.
    <Fact>
    Public Sub VAT_Return_Fills_The_Template_From_The_Month_Of_Invoices()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        Dim Shipped As String = Path.Combine(Path.GetDirectoryName(GetType(ImportExportJobsTests).Assembly.Location), "File")
        ' The program reads its templates beside itself (here, beside the test runner).
        Dim Template As String = Path.Combine(Application.StartupPath, "File", "RPT", "EXCEL_TEMPLATE", "M06 - VAT Return.xltx")
        Directory.CreateDirectory(Path.GetDirectoryName(Template))
        File.Copy(Path.Combine(Shipped, "RPT", "EXCEL_TEMPLATE", "M06 - VAT Return.xltx"), Template, True)
        CustomModule.InsertTable("dorvolio_ap_in", "var_id", "IETAXP1", "var_venid", "", "var_status", "Posted", "dat_date", New Date(2019, 5, 10), "var_cur", "USD", "dou_funtaxdol", 20)
        CustomModule.InsertTable("dorvolio_ap_in_det", "var_id", "IETAXP1", "int_line", 1, "dou_qty", 2, "dou_funnet", 200, "tin_vat", 1)
        CustomModule.InsertTable("dorvolio_ar_in", "var_id", "IETAXS1", "var_cusid", "", "var_status", "Posted", "dat_date", New Date(2019, 5, 12), "var_cur", "USD", "dou_funtaxdol", 30)
        CustomModule.InsertTable("dorvolio_ar_in_det", "var_id", "IETAXS1", "int_line", 1, "dou_qty", 3, "dou_funnet", 300, "tin_vat", 1)
        Try
            Dim Report As New SYS_IE(SYS_IE.IMP_EXP.Excel_Report, SYS_IE.FORM_NAME.XLS_SHW_REP, "VAT return") With {
                .RPT_ID = "M007D006", .RPT_NAME = 0, .RPT_TYPE = 0,
                .RPT_PARAM = {"D1", "ADMIN", "D2", 0, "D3", "USD", "D4", "Date", "D5", "A-Z", "P1", New Date(2019, 5, 1), "P2", "1"}}
            Run(Report, FilePath, "EXP_RPT_M007D006")
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets("VAT")
                Assert.Equal(5, CInt(Sheet.Cells("E15").Value))
                Assert.Equal(200.0, CDbl(Sheet.Cells("X32").Value))
                Assert.Equal(30, CInt(Sheet.Cells("P40").Value))
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_ar_in_det", {"var_id", "=", "IETAXS1"})
            CustomModule.DeleteTable("dorvolio_ar_in", {"var_id", "=", "IETAXS1"})
            CustomModule.DeleteTable("dorvolio_ap_in_det", {"var_id", "=", "IETAXP1"})
            CustomModule.DeleteTable("dorvolio_ap_in", {"var_id", "=", "IETAXP1"})
            File.Delete(Template)
            File.Delete(FilePath)
        End Try
    End Sub

    ' Purchase and sale records (Excel reports M007D001 and M007D002 of the report selector): the
    ' quantities of the month are summed in the KHR row too, a fractional one (1.5) among them.
    <Fact>
    Public Sub Purchase_And_Sale_Records_Total_A_Fractional_Quantity()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_ap_in", "var_id", "IERECP1", "var_venid", "", "var_status", "Posted", "dat_date", New Date(2019, 7, 10), "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_ap_in_det", "var_id", "IERECP1", "int_line", 1, "dou_qty", 1.5, "dou_funnet", 15, "tin_vat", 1)
        CustomModule.InsertTable("dorvolio_ar_in", "var_id", "IERECS1", "var_cusid", "", "var_status", "Posted", "dat_date", New Date(2019, 7, 12), "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_ar_in_det", "var_id", "IERECS1", "int_line", 1, "dou_qty", 1.5, "dou_funnet", 30, "tin_vat", 1)
        Try
            For Each Id As String In {"M007D001", "M007D002"}
                Run(New SYS_IE(SYS_IE.IMP_EXP.Excel_Report, SYS_IE.FORM_NAME.XLS_SHW_REP, "record") With {.RPT_ID = Id, .RPT_NAME = 0, .RPT_TYPE = 0,
                    .RPT_PARAM = {"D1", "ADMIN", "D2", 0, "D3", "USD", "D4", "Date", "D5", "A-Z", "P1", New Date(2019, 7, 1)}}, FilePath, "EXP_RPT_" & Id)
                Using Book As New ExcelPackage(New FileInfo(FilePath))
                    Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets(1)
                    Assert.Equal({1.5, 1.5}, {CDbl(Sheet.Cells(Sheet.Dimension.End.Row - 1, 6).Value), CDbl(Sheet.Cells(Sheet.Dimension.End.Row, 6).Value)})
                End Using
                File.Delete(FilePath)
            Next
        Finally
            CustomModule.DeleteTable("dorvolio_ar_in_det", {"var_id", "=", "IERECS1"})
            CustomModule.DeleteTable("dorvolio_ar_in", {"var_id", "=", "IERECS1"})
            CustomModule.DeleteTable("dorvolio_ap_in_det", {"var_id", "=", "IERECP1"})
            CustomModule.DeleteTable("dorvolio_ap_in", {"var_id", "=", "IERECP1"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Sale record (Excel report M007D002): an export of 100 at 4,000 riels shows 400,000 in its KHR
    ' column, and that column's KHR total is the same 400,000, not converted a second time.
    <Fact>
    Public Sub Sale_Record_Totals_The_KHR_Column_Without_Converting_It_Again()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "IECUSX", "var_name", "IE Export Client", "var_cur", "EUR")
        CustomModule.InsertTable("dorvolio_ar_in", "var_id", "IERECX1", "var_cusid", "IECUSX", "var_status", "Posted", "dat_date", New Date(2019, 8, 12), "var_cur", "EUR")
        CustomModule.InsertTable("dorvolio_ar_in_det", "var_id", "IERECX1", "int_line", 1, "dou_qty", 1, "dou_funnet", 100, "tin_vat", 1)
        CustomModule.InsertTable("dorvolio_mt_cur_rate", "var_id", "KHR", "var_modid", "GL", "dat_date", New Date(2099, 1, 1), "dou_rate", 0.00025, "dou_rate1", 4000)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Excel_Report, SYS_IE.FORM_NAME.XLS_SHW_REP, "record") With {.RPT_ID = "M007D002", .RPT_NAME = 0, .RPT_TYPE = 0,
                .RPT_PARAM = {"D1", "ADMIN", "D2", 0, "D3", "USD", "D4", "Date", "D5", "A-Z", "P1", New Date(2019, 8, 1)}}, FilePath, "EXP_RPT_M007D002")
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets(1)
                Dim Last As Integer = Sheet.Dimension.End.Row
                Assert.Equal({100.0, 400000.0}, {CDbl(Sheet.Cells(Last - 2, 8).Value), CDbl(Sheet.Cells(Last - 2, 10).Value)})
                Assert.Equal(400000.0, CDbl(Sheet.Cells(Last, 10).Value), 6)
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_ar_in_det", {"var_id", "=", "IERECX1"})
            CustomModule.DeleteTable("dorvolio_ar_in", {"var_id", "=", "IERECX1"})
            CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "IECUSX"})
            CustomModule.DeleteTable("dorvolio_mt_cur_rate", {"var_id", "=", "KHR", "AND", "dat_date", "=", New Date(2099, 1, 1)})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Tax on salary (Excel report M007D004 of the report selector, as it runs it): an employee's
    ' salary of the month is listed in riels with the tax of its bracket (10% less 175,000 riels).
    <Fact>
    Public Sub Tax_On_Salary_Sheet_Lists_The_Employee_With_The_Tax_Of_His_Bracket()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IETOS1", "var_name", "IE Tos", "num_info1", 1000)
        CustomModule.InsertTable("dorvolio_mt_cur_rate", "var_id", "KHR", "var_modid", "GL", "dat_date", New Date(2099, 1, 1), "dou_rate", 0.00025, "dou_rate1", 4000)
        Try
            Dim Report As New SYS_IE(SYS_IE.IMP_EXP.Excel_Report, SYS_IE.FORM_NAME.XLS_SHW_REP, "Tax on salary") With {
                .RPT_ID = "M007D004", .RPT_NAME = 0, .RPT_TYPE = 0,
                .RPT_PARAM = {"D1", "ADMIN", "D2", 0, "D3", "USD", "D4", "Date", "D5", "A-Z", "P1", New Date(2019, 5, 1)}}
            Run(Report, FilePath, "EXP_RPT_M007D004")
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets("Salary Resident")
                Dim Row As Integer = Enumerable.Range(10, 200).First(Function(R) CStr(Sheet.Cells(R, 2).Value) = "IE Tos")
                Assert.Equal(1000.0, CDbl(Sheet.Cells(Row, 5).Value))
                Assert.Equal(10.0, CDbl(Sheet.Cells(Row, 11).Value))
                Assert.Equal(Math.Round(CDbl(Sheet.Cells(Row, 6).Value) * 0.1 - 175000), CDbl(Sheet.Cells(Row, 12).Value))
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IETOS1"})
            CustomModule.DeleteTable("dorvolio_mt_cur_rate", {"var_id", "=", "KHR", "AND", "dat_date", "=", New Date(2099, 1, 1)})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Inventory transfer: the export's two sheets go back in through the transfer import (its
    ' stock check staged as the form stages it); the deleted transfer comes back open with its line.
    <Fact>
    Public Sub Transfer_Export_Then_Import_Brings_The_Transfer_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "IEL4A", "var_name", "IE From")
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "IEL4B", "var_name", "IE To")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI4", "var_name", "IE Item 4", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI4", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "IEI4", "var_locid", "IEL4A", "int_batchno", 99904, "dou_qty", 10, "dou_cost", 2, "dat_date", New Date(2024, 3, 1))
        CustomModule.InsertTable("dorvolio_ic_tf", "var_id", "IETF1", "var_type", "Inventory Transfer", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_ic_tf_det", "var_id", "IETF1", "int_maxline", 1, "var_itemid", "IEI4", "var_fromlocid", "IEL4A", "var_tolocid", "IEL4B", "var_uomid", "PCS", "dou_qty", 4)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.IC_TF, "inventory transfer"), FilePath, "EXP_GENERAL", "IETF1", "IETF1")
            CustomModule.DeleteTable("dorvolio_ic_tf_det", {"var_id", "=", "IETF1"})
            CustomModule.DeleteTable("dorvolio_ic_tf", {"var_id", "=", "IETF1"})
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.IC_TF, "inventory transfer"), FilePath, "ImportTransfers")
            Assert.Equal({"Inventory Transfer", "Open", New Date(2024, 3, 5)}, CustomModule.GetTable("dorvolio_ic_tf", "var_type, var_status, dat_date", Nothing, {"var_id", "=", "IETF1"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"IEI4", "IEL4A", "IEL4B", "PCS", 4.0}, CustomModule.GetTable("dorvolio_ic_tf_det", "var_itemid, var_fromlocid, var_tolocid, var_uomid, dou_qty", Nothing, {"var_id", "=", "IETF1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ic_tf_det", {"var_id", "=", "IETF1"})
            CustomModule.DeleteTable("dorvolio_ic_tf", {"var_id", "=", "IETF1"})
            CustomModule.DeleteTable("dorvolio_sl_ic_batch", {"var_itemid", "=", "IEI4"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI4"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI4"})
            CustomModule.DeleteTable("dorvolio_mt_loc", {"var_id", "IN", New String() {"IEL4A", "IEL4B"}})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Inventory transfer from a text file: a header record and the line record after it come in
    ' as one open transfer with its line (the line's last field is its quantity).
    <Fact>
    Public Sub Transfer_Text_File_Import_Brings_The_Transfer_And_Its_Line()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllLines(FilePath, {"IETF5|05032024|IEL5A|IEL5B|IE text", "IEL5B|IEL5A|IEI5|4|05032024|IE note|3.25"})
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "IEL5A", "var_name", "IE From")
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "IEL5B", "var_name", "IE To")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI5", "var_name", "IE Item 5", "var_type", "Inventory Part", "var_uomid", "Ea")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI5", "var_uomid", "Ea", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "IEI5", "var_locid", "IEL5A", "int_batchno", 99905, "dou_qty", 10, "dou_cost", 2, "dat_date", New Date(2024, 3, 1))
        Try
            Dim Dialog As New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.IC_TF, "inventory transfer")
            Dialog.GetType().GetField("FilePaths", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Dialog, New String() {FilePath})
            Run(Dialog, FilePath, "IMP_IC_TF_Text_File")
            Assert.Equal({"Inventory Transfer", "Open", New Date(2024, 3, 5), "IE text"}, CustomModule.GetTable("dorvolio_ic_tf", "var_type, var_status, dat_date, var_desc", Nothing, {"var_id", "=", "IETF5"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"IEI5", "IE note", "IEL5A", "IEL5B", "Ea", 3.25, 1, DBNull.Value}, CustomModule.GetTable("dorvolio_ic_tf_det", "var_itemid, var_desc, var_fromlocid, var_tolocid, var_uomid, dou_qty, int_maxline, int_lotid", Nothing, {"var_id", "=", "IETF5"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ic_tf_det", {"var_id", "=", "IETF5"})
            CustomModule.DeleteTable("dorvolio_ic_tf", {"var_id", "=", "IETF5"})
            CustomModule.DeleteTable("dorvolio_sl_ic_batch", {"var_itemid", "=", "IEI5"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI5"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI5"})
            CustomModule.DeleteTable("dorvolio_mt_loc", {"var_id", "IN", New String() {"IEL5A", "IEL5B"}})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Journal entry: the export's two sheets go back in through the journal import; the deleted
    ' open journal comes back with its number and both lines.
    <Fact>
    Public Sub Journal_Export_Then_Import_Brings_The_Journal_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_gl_je", "int_jid", 99971, "var_id", "IEJV1", "var_modid", "GL-JE", "dat_date", New Date(2024, 3, 7), "var_desc", "IE accrual", "var_cur", "USD", "var_status", "Open")
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", 99971, "int_line", 1, "var_accid", "1000", "dou_debit", 50, "dou_credit", 0)
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", 99971, "int_line", 2, "var_accid", "4000", "dou_debit", 0, "dou_credit", 50)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.GL_JE, "journal entry"), FilePath, "EXP_GENERAL", "99971", "99971")
            CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "=", 99971})
            CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "=", 99971})
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.GL_JE, "journal entry"), FilePath, "ImportGlJournalEntries")
            Dim Journal As DataRow = CustomModule.GetTable("dorvolio_gl_je", "int_jid, var_modid, var_status, var_desc, dat_date", Nothing, {"var_id", "=", "IEJV1"}, Nothing, Nothing).Rows(0)
            Assert.Equal({"GL-JE", "Open", "IE accrual", New Date(2024, 3, 7)}, Journal.ItemArray.Skip(1).ToArray)
            Dim Lines As DataTable = CustomModule.GetTable("dorvolio_gl_je_det", "var_accid, dou_debit, dou_credit", "int_line", {"int_jid", "=", Journal(0)}, Nothing, Nothing)
            Assert.Equal({"1000", 50.0, 0.0, "4000", 0.0, 50.0}, Lines.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray).ToArray)
        Finally
            For Each Jid As Object In CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", "IEJV1", "OR", "int_jid", "=", 99971}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToList
                CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "=", Jid})
                CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "=", Jid})
            Next
            File.Delete(FilePath)
        End Try
    End Sub

    ' Journal entry: a line with an unknown class is refused even when an earlier line has a
    ' blank class (allowed while the CLASS setting does not ask for one); nothing is imported.
    <Fact>
    Public Sub Journal_Import_Refuses_A_Later_Line_With_An_Unknown_Class()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_gl_je", "int_jid", 99972, "var_id", "IEJV2", "var_modid", "GL-JE", "dat_date", New Date(2024, 3, 8), "var_desc", "IE rent", "var_cur", "USD", "var_status", "Open")
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", 99972, "int_line", 1, "var_accid", "1000", "dou_debit", 70, "dou_credit", 0)
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", 99972, "int_line", 2, "var_accid", "4000", "dou_debit", 0, "dou_credit", 70)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.GL_JE, "journal entry"), FilePath, "EXP_GENERAL", "99972", "99972")
            CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "=", 99972})
            CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "=", 99972})
            SetCells(FilePath, "SHEET2", 3, 3, "IEZZ")
            TestDb.Messages.Clear()
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.GL_JE, "journal entry"), FilePath, "ImportGlJournalEntries")
            Assert.Contains(TestDb.Messages, Function(m) m.Contains("The class id: 'IEZZ'"))
            Assert.Equal(0, CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", "IEJV2"}, Nothing, Nothing).Rows.Count)
        Finally
            For Each Jid As Object In CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", "IEJV2", "OR", "int_jid", "=", 99972}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToList
                CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "=", Jid})
                CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "=", Jid})
            Next
            File.Delete(FilePath)
        End Try
    End Sub

    ' Journal entry: a new journal and a stored open one given the same Journal No; the stored one
    ' fails on its number after the new one is saved, and the import leaves no new journal behind
    ' without its lines.
    <Fact>
    Public Sub Journal_Import_Writes_Nothing_When_A_Later_Journal_Fails()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_gl_je", "int_jid", 99973, "var_id", "IEJV3", "var_modid", "GL-JE", "dat_date", New Date(2024, 3, 9), "var_desc", "IE wages", "var_cur", "USD", "var_status", "Open")
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", 99973, "int_line", 1, "var_accid", "1000", "dou_debit", 80, "dou_credit", 0)
        CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", 99973, "int_line", 2, "var_accid", "4000", "dou_debit", 0, "dou_credit", 80)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.GL_JE, "journal entry"), FilePath, "EXP_GENERAL", "99973", "99973")
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets("SHEET1")
                Sheet.Cells(2, 1, 2, Sheet.Dimension.End.Column).Copy(Sheet.Cells(3, 1))
                Sheet.Cells(2, 1).Value = 99974
                Sheet.Cells(2, 2).Value = "IEJV4"
                Sheet.Cells(3, 2).Value = "IEJV4"
                Sheet = Book.Workbook.Worksheets("SHEET2")
                Sheet.Cells(2, 1, 3, Sheet.Dimension.End.Column).Copy(Sheet.Cells(4, 1))
                Sheet.Cells(4, 1).Value = 99974
                Sheet.Cells(5, 1).Value = 99974
                Book.Save()
            End Using
            TestDb.Messages.Clear()
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.GL_JE, "journal entry"), FilePath, "ImportGlJournalEntries")
            Assert.Contains(TestDb.Messages, Function(m) m.StartsWith("Error:"))
            Assert.Equal(0, CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", "IEJV4"}, Nothing, Nothing).Rows.Count)
        Finally
            For Each Jid As Object In CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "IN", New String() {"IEJV3", "IEJV4"}, "OR", "int_jid", "IN", New Integer() {99973, 99974}}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToList
                CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "=", Jid})
                CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "=", Jid})
            Next
            File.Delete(FilePath)
        End Try
    End Sub

    ' Sales invoice: the export's two sheets go back in through the invoice import (its stock
    ' check staged for the entry); the deleted invoice comes back open with its line and totals.
    <Fact>
    Public Sub Sales_Invoice_Export_Then_Import_Brings_The_Invoice_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "IECUS8", "var_name", "IE Customer 8", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEE8", "var_name", "IE Seller 8")
        CustomModule.InsertTable("dorvolio_mt_pri_cod", "var_id", "IEP8", "var_name", "IE Price 8")
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "IEL6", "var_name", "IE Store 6")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI6", "var_name", "IE Item 6", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI6", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "IEI6", "var_locid", "IEL6", "int_batchno", 99906, "dou_qty", 5, "dou_cost", 2, "dat_date", New Date(2024, 3, 1))
        Try
            CustomModule.InsertTable("dorvolio_ar_in", "var_id", "IESI1", "var_type", "General Item Sale", "var_cusid", "IECUS8", "var_empid", "IEE8", "var_pricecode", "IEP8", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_taxper", 10)
            CustomModule.InsertTable("dorvolio_ar_in_det", "var_id", "IESI1", "int_line", 1, "var_itemid", "IEI6", "var_locid", "IEL6", "var_uomid", "PCS", "dou_qty", 2, "dou_price", 30, "dou_amt", 60, "dou_net", 60, "tin_vat", 1)
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.AR_IN, "sale invoice"), FilePath, "EXP_GENERAL", "IESI1", "IESI1")
            CustomModule.DeleteTable("dorvolio_ar_in_det", {"var_id", "=", "IESI1"})
            CustomModule.DeleteTable("dorvolio_ar_in", {"var_id", "=", "IESI1"})
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.AR_IN, "sale invoice"), FilePath, "ImportArEntries")
            Assert.Equal({"IECUS8", "Open", 60.0, 6.0, 66.0}, CustomModule.GetTable("dorvolio_ar_in", "var_cusid, var_status, dou_sub, dou_taxdol, dou_net", Nothing, {"var_id", "=", "IESI1"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"IEI6", "IEL6", 2.0, 30.0, 6.0}, CustomModule.GetTable("dorvolio_ar_in_det", "var_itemid, var_locid, dou_qty, dou_price, dou_taxdol", Nothing, {"var_id", "=", "IESI1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ar_in_det", {"var_id", "=", "IESI1"})
            CustomModule.DeleteTable("dorvolio_ar_in", {"var_id", "=", "IESI1"})
            CustomModule.DeleteTable("dorvolio_sl_ic_batch", {"var_itemid", "=", "IEI6"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI6"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI6"})
            CustomModule.DeleteTable("dorvolio_mt_loc", {"var_id", "=", "IEL6"})
            CustomModule.DeleteTable("dorvolio_mt_pri_cod", {"var_id", "=", "IEP8"})
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IEE8"})
            CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "IECUS8"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Membership card types: the export's five sheets go back in through the card type import;
    ' the deleted type comes back with its flags, payable account, discount item and conversion.
    <Fact>
    Public Sub Card_Type_Export_Then_Import_Brings_The_Type_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        Dim Clean As Action = Sub()
                                  For Each T As String In {"pos_card_ite_dis", "pos_card_point_conv"}
                                      CustomModule.DeleteTable(T, {"var_typeid", "=", "IECT"})
                                  Next
                                  CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "IECT"})
                                  CustomModule.DeleteTable("pos_card_type", {"var_id", "=", "IECT"})
                              End Sub
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI7", "var_name", "IE Item 7", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI7", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("pos_card_type", "var_id", "IECT", "var_name", "IE Gold", "dou_disper", 5, "var_dis_type", "SELECTED ITEMS", "var_pmt_type", "ALL ITEMS", "tin_refill", 1)
        CustomModule.InsertTable("dorvolio_mt_acc_set", "var_type", "MEM-CARD-PAY", "var_groupid", "IECT", "var_subgroupid", "DEFAULT", "var_accid", "1000")
        CustomModule.InsertTable("pos_card_ite_dis", "var_typeid", "IECT", "var_itemid", "IEI7", "var_uomid", "PCS")
        CustomModule.InsertTable("pos_card_point_conv", "var_typeid", "IECT", "var_curid", "USD", "dou_amt", 1, "dou_point", 2)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.POS_CARD_TYPE, "card type"), FilePath, "EXP_GENERAL", "IECT", "IECT")
            Clean()
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.POS_CARD_TYPE, "card type"), FilePath, "IMP_POS_CARD_TYPE")
            Assert.Equal({"IE Gold", 5.0, "SELECTED ITEMS", True, False}, CustomModule.GetTable("pos_card_type", "var_name, dou_disper, var_dis_type, tin_refill, tin_inactive", Nothing, {"var_id", "=", "IECT"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal("1000", CustomModule.GetTable("dorvolio_mt_acc_set", "var_accid", Nothing, {"var_type", "=", "MEM-CARD-PAY", "AND", "var_groupid", "=", "IECT"}, Nothing, Nothing).Rows(0)(0))
            Assert.Equal({"IEI7", "PCS"}, CustomModule.GetTable("pos_card_ite_dis", "var_itemid, var_uomid", Nothing, {"var_typeid", "=", "IECT"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"USD", 1.0, 2.0}, CustomModule.GetTable("pos_card_point_conv", "var_curid, dou_amt, dou_point", Nothing, {"var_typeid", "=", "IECT"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            Clean()
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI7"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI7"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Membership card types: a discount item listed twice in SHEET2 fails its insert after the
    ' card type is written; the import leaves nothing behind.
    <Fact>
    Public Sub Card_Type_Import_Writes_Nothing_When_A_Detail_Row_Fails()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        Dim Clean As Action = Sub()
                                  CustomModule.DeleteTable("pos_card_ite_dis", {"var_typeid", "=", "IECT2"})
                                  CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "IECT2"})
                                  CustomModule.DeleteTable("pos_card_type", {"var_id", "=", "IECT2"})
                              End Sub
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI8", "var_name", "IE Item 8", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI8", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("pos_card_type", "var_id", "IECT2", "var_name", "IE Silver", "var_dis_type", "SELECTED ITEMS", "var_pmt_type", "ALL ITEMS")
        CustomModule.InsertTable("dorvolio_mt_acc_set", "var_type", "MEM-CARD-PAY", "var_groupid", "IECT2", "var_subgroupid", "DEFAULT", "var_accid", "1000")
        CustomModule.InsertTable("pos_card_ite_dis", "var_typeid", "IECT2", "var_itemid", "IEI8", "var_uomid", "PCS")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.POS_CARD_TYPE, "card type"), FilePath, "EXP_GENERAL", "IECT2", "IECT2")
            Clean()
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets("SHEET2")
                Sheet.Cells(2, 1, 2, Sheet.Dimension.End.Column).Copy(Sheet.Cells(3, 1))
                Book.Save()
            End Using
            TestDb.Messages.Clear()
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.POS_CARD_TYPE, "card type"), FilePath, "IMP_POS_CARD_TYPE")
            Assert.Contains(TestDb.Messages, Function(m) m.StartsWith("Error:"))
            Assert.Equal(0, CustomModule.GetTable("pos_card_type", "var_id", Nothing, {"var_id", "=", "IECT2"}, Nothing, Nothing).Rows.Count)
            Assert.Equal(0, CustomModule.GetTable("dorvolio_mt_acc_set", "var_accid", Nothing, {"var_groupid", "=", "IECT2"}, Nothing, Nothing).Rows.Count)
        Finally
            Clean()
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI8"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI8"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Purchase invoice entry (ImportEntry of the purchase importer): a line of 200 less 20
    ' discount, with VAT at 10 %, gives the entry a subtotal of 200, discount 20, VAT 18 and 198.
    <Fact>
    Public Sub Purchase_Invoice_Entry_Totals_Add_Up_Its_Lines()
        TestDb.Connect()
        Dim Importer As Object = Activator.CreateInstance(GetType(SYS_IE).GetNestedType("PurchaseInvoiceImportContext", BindingFlags.NonPublic), True)
        Dim Table = Function(Columns As String()) As DataTable
                        Dim T As New DataTable
                        Array.ForEach(Columns, Sub(C) T.Columns.Add(C))
                        Return T
                    End Function
        Importer.LocationTable = Table({"Entry No", "class_id", "org_amount", "dis", "amount", "t", "Sub Total", "Discount $", "VAT (0 OR 1)", "WHT (0 OR 1)"})
        Importer.LocationTable.Rows.Add("IEPIX", "", 200, 10, 0, 0, 200, 20, 1, 0)
        Dim Entry As DataTable = Table({"Entry No", "Type", "Vendor ID", "Class ID", "Term", "Reference", "Remark", "PO Number", "Date (dd-MMM-YYYY)", "Due Date (dd-MMM-YYYY)", "Discount %", "VAT %", "WHT %", "Exchange Rate"})
        Entry.Rows.Add("IEPIX", "Purchase Inventory", "IEV", "", "", "", "", "", "2024-03-05", "2024-04-04", 0, 10, 0, 1)
        Dim Vendors As DataTable = Table({"var_id", "var_cur"})
        Vendors.PrimaryKey = {Vendors.Columns(0)}
        Importer.ImportDataSet = New DataSet
        Importer.ImportDataSet.Tables.AddRange({Table({"var_id"}), Vendors})
        Importer.ImportedRecords = Table(Enumerable.Range(1, 29).Select(Function(i) "C" & i).ToArray)
        Importer.FundingRows = Table({"var_type"})
        Importer.AmountPrecision = 2 : Importer.CostPrecision = 6 : Importer.FundPrecision = 2 : Importer.RatePrecision = 6
        Importer.ImportEntry(Entry.Rows(0))
        Dim Record As Object() = Importer.ImportedRecords.Rows(0).ItemArray
        Assert.Equal({200.0, 20.0, 18.0, 198.0}, {CDbl(Record(14)), CDbl(Record(16)), CDbl(Record(18)), CDbl(Record(21))})
    End Sub

    Private Shared Sub SetCells(FilePath As String, Sheet As String, ParamArray RowColValue() As Object)
        Using Book As New ExcelPackage(New FileInfo(FilePath))
            For i As Integer = 0 To RowColValue.Length - 1 Step 3
                Book.Workbook.Worksheets(Sheet).Cells(RowColValue(i), RowColValue(i + 1)).Value = RowColValue(i + 2)
            Next
            Book.Save()
        End Using
    End Sub

    ' Accounts (the chart of accounts' Export and Import): a name changed in the sheet replaces the
    ' stored one, the account code staying the key.
    <Fact>
    Public Sub Account_Export_Then_Import_Renames_The_Account()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "IE9001", "var_name", "IE Cash", "int_typeid", 1, "var_cur", "USD")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_ACC, "account"), FilePath, "EXP_GENERAL", "IE9001", "IE9001")
            SetCells(FilePath, "SHEET1", 2, 2, "IE Petty Cash")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_ACC, "account"), FilePath, "ImportAccounts")
            Assert.Equal({"IE Petty Cash", 1, "USD"}, CustomModule.GetTable("dorvolio_mt_acc", "var_name, int_typeid, var_cur", Nothing, {"var_id", "=", "IE9001"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_acc", {"var_id", "=", "IE9001"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Employees (the employee form's Export and Import): the salary and tax id typed in the sheet
    ' are kept on the employee.
    <Fact>
    Public Sub Employee_Export_Then_Import_Keeps_Salary_And_Tax_Id()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEEMP1", "var_name", "IE Sokha")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.Employee, "employee"), FilePath, "EXP_GENERAL", "IEEMP1", "IEEMP1")
            SetCells(FilePath, "SHEET1", 2, 6, "TIN-1", 2, 8, "900")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.Employee, "employee"), FilePath, "ImportEmployees")
            Assert.Equal({"IE Sokha", "TIN-1", 900.0}, CustomModule.GetTable("dorvolio_mt_emp", "var_name, var_ref1, num_info1", Nothing, {"var_id", "=", "IEEMP1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IEEMP1"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Employees: an Employee ID that is not in the database is a new employee, added with the
    ' name and salary of its row.
    <Fact>
    Public Sub Employee_Import_Adds_A_New_Employee_ID()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEEMP2", "var_name", "IE Dara")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.Employee, "employee"), FilePath, "EXP_GENERAL", "IEEMP2", "IEEMP2")
            SetCells(FilePath, "SHEET1", 2, 1, "IEEMP3", 2, 2, "IE Vanna", 2, 3, "IEEMP3", 2, 8, "750")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.Employee, "employee"), FilePath, "ImportEmployees")
            Assert.Equal({"IE Vanna", "IE Vanna", 750.0, False}, CustomModule.GetTable("dorvolio_mt_emp", "var_name, var_info1, num_info1, tin_inactive", Nothing, {"var_id", "=", "IEEMP3"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "IN", New String() {"IEEMP2", "IEEMP3"}})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Employees: a sheet row with a name but no Employee ID is left out; the employees above and
    ' below it are still imported.
    <Fact>
    Public Sub Employee_Import_Leaves_Out_A_Row_Without_An_Employee_ID()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEEMP4", "var_name", "IE Rith")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.Employee, "employee"), FilePath, "EXP_GENERAL", "IEEMP4", "IEEMP4")
            SetCells(FilePath, "SHEET1", 2, 8, "800", 3, 2, "IE Note")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.Employee, "employee"), FilePath, "ImportEmployees")
            Assert.Equal({"IE Rith", 800.0}, CustomModule.GetTable("dorvolio_mt_emp", "var_name, num_info1", Nothing, {"var_id", "=", "IEEMP4"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IEEMP4"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Item groups (the item group form's Export and Import): a remark and a sale account typed in
    ' the sheet are kept, the inventory account stays.
    <Fact>
    Public Sub Item_Group_Export_Then_Import_Keeps_Its_Accounts()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_ite_gro", "var_id", "IEGRO", "var_type", "Inventory Part", "var_name", "IE Snacks")
        CustomModule.InsertTable("dorvolio_mt_acc_set", "var_type", "IC-GRO", "var_groupid", "IEGRO", "var_subgroupid", "NA", "var_accid", "1200")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_ITE_GRO, "item group"), FilePath, "EXP_GENERAL", "IEGRO", "IEGRO")
            SetCells(FilePath, "SHEET1", 2, 4, "Chips", 2, 9, "4000")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_ITE_GRO, "item group"), FilePath, "ImportItemGroups")
            Assert.Equal("Chips", CustomModule.GetTable("dorvolio_mt_ite_gro", "var_desc", Nothing, {"var_id", "=", "IEGRO"}, Nothing, Nothing).Rows(0)(0))
            Assert.Equal({"1200", "4000"}, CustomModule.GetTable("dorvolio_mt_acc_set", "var_accid", "var_type", {"var_groupid", "=", "IEGRO"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "IEGRO"})
            CustomModule.DeleteTable("dorvolio_mt_ite_gro", {"var_id", "=", "IEGRO"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Sales orders (the sales order's Export and Import): the reference and the line's quantity
    ' typed in the sheet replace the order's, its other fields kept.
    <Fact>
    Public Sub Sales_Order_Export_Then_Import_Updates_The_Order()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "IECUS9", "var_name", "IE Customer 9", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEE9", "var_name", "IE Seller 9")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI9", "var_name", "IE Item 9", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI9", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        Try
            CustomModule.InsertTable("dorvolio_ar_so", "var_id", "IESO1", "var_type", "General Item Sale", "var_cusid", "IECUS9", "var_empid", "IEE9", "var_pricecode", "RETAIL", "var_status", "Open", "var_prefix", "SO", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_net", 60)
            CustomModule.InsertTable("dorvolio_ar_so_det", "var_id", "IESO1", "int_line", 1, "var_itemid", "IEI9", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 2, "dou_price", 30, "dou_amt", 60, "dou_net", 60, "tin_vat", 1)
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.AR_SO, "sale order"), FilePath, "EXP_GENERAL", "IESO1", "IESO1")
            SetCells(FilePath, "SHEET1", 2, 10, "IE-REF")
            SetCells(FilePath, "SHEET2", 2, 9, "3")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.AR_SO, "sale order"), FilePath, "ImportArSalesOrders")
            Assert.Equal({"IE-REF", "Open", "SO", 60.0}, CustomModule.GetTable("dorvolio_ar_so", "var_ref, var_status, var_prefix, dou_net", Nothing, {"var_id", "=", "IESO1"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"IEI9", 3.0, True}, CustomModule.GetTable("dorvolio_ar_so_det", "var_itemid, dou_qty, tin_vat", Nothing, {"var_id", "=", "IESO1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ar_so_det", {"var_id", "=", "IESO1"})
            CustomModule.DeleteTable("dorvolio_ar_so", {"var_id", "=", "IESO1"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI9"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI9"})
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IEE9"})
            CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "IECUS9"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Purchase invoices (the purchase invoice's Export and Import): an invoice the import adds holds
    ' its home-currency amounts and its creator, and its lines the invoice's type, as the invoice saved
    ' in its window does, so posting it finds its lines; the remark and the line's cost typed in the
    ' sheet then replace the open invoice's, its vendor and status kept.
    <Fact>
    Public Sub Purchase_Invoice_Export_Then_Import_Adds_And_Updates_The_Invoice()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEV9", "var_name", "IE Vendor 9", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI10", "var_name", "IE Item 10", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI10", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        Try
            CustomModule.InsertTable("dorvolio_ap_in", "var_id", "IEPI1", "var_type", "Purchase Inventory", "var_venid", "IEV9", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_sub", 20, "dou_net", 20)
            CustomModule.InsertTable("dorvolio_ap_in_det", "var_id", "IEPI1", "int_line", 1, "var_itemid", "IEI10", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 2, "dou_cost", 10, "dou_amt", 20, "dou_net", 20)
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.AP_IN, "purchase"), FilePath, "EXP_GENERAL", "IEPI1", "IEPI1")
            CustomModule.DeleteTable("dorvolio_ap_in_det", {"var_id", "=", "IEPI1"})
            CustomModule.DeleteTable("dorvolio_ap_in", {"var_id", "=", "IEPI1"})
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.AP_IN, "purchase"), FilePath, "ImportApInventory")
            Assert.Equal({20.0, 20.0, "ADMIN"}, CustomModule.GetTable("dorvolio_ap_in", "dou_funsub, dou_funnet, var_create", Nothing, {"var_id", "=", "IEPI1"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"Purchase Inventory", 10.0, 20.0, 20.0}, CustomModule.GetTable("dorvolio_ap_in_det", "var_type, dou_funcost, dou_funsub, dou_funnet", Nothing, {"var_id", "=", "IEPI1"}, Nothing, Nothing).Rows(0).ItemArray)
            SetCells(FilePath, "SHEET1", 2, 9, "IE remark")
            SetCells(FilePath, "SHEET2", 2, 11, "12")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.AP_IN, "purchase"), FilePath, "ImportApInventory")
            Assert.Equal({"IEV9", "IE remark", "Open"}, CustomModule.GetTable("dorvolio_ap_in", "var_venid, var_desc, var_status", Nothing, {"var_id", "=", "IEPI1"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({"IEI10", 2.0, 12.0}, CustomModule.GetTable("dorvolio_ap_in_det", "var_itemid, dou_qty, dou_cost", Nothing, {"var_id", "=", "IEPI1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ap_in_det", {"var_id", "=", "IEPI1"})
            CustomModule.DeleteTable("dorvolio_ap_in", {"var_id", "=", "IEPI1"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI10"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI10"})
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEV9"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Documents in a foreign currency (1 USD = 4000 IEK, Home To Foreign, 4 rate decimals as the
    ' Currency window gives it): a purchase invoice, order and debit note, a sales invoice and a
    ' credit note, each imported under another number, hold the rates and home net of the one their
    ' window saved, so they reopen with the same exchange rate line.
    <Fact>
    Public Sub Document_Import_Keeps_The_Exchange_Rate_Of_A_Foreign_Currency()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_cur", "var_id", "IEK", "var_name", "IE Riel", "var_type", "Home To Foreign")
        CustomModule.ExecuteProcedue("DORVOLIO_PRO_UPDATE_CUR_DEC", "P1", "IEK")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEV13", "var_name", "IE Vendor 13", "var_cur", "IEK")
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "IECUS13", "var_name", "IE Customer 13", "var_cur", "IEK")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEE13", "var_name", "IE Seller 13")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI13", "var_name", "IE Item 13", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI13", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "IEI13", "var_locid", "MAIN", "int_batchno", 99913, "dou_qty", 5, "dou_cost", 2, "dat_date", New Date(2024, 3, 1))
        Dim Fields As String = "var_cur, dou_rate, dou_rate1, dou_funnet"
        Dim Vendor As Object() = {"Purchase Inventory", "dou_cost", "var_venid", "IEV13"}
        Dim Customer As Object() = {"General Item Sale", "dou_price", "var_cusid", "IECUS13", "var_empid", "IEE13", "var_pricecode", "RETAIL"}
        ' Form, table, import; then the type, the line's cost or price column and the party.
        Dim Docs As Object()() = {New Object() {SYS_IE.FORM_NAME.AP_IN, "dorvolio_ap_in", "ImportApInventory"}.Concat(Vendor).ToArray,
                                  New Object() {SYS_IE.FORM_NAME.AP_PO, "dorvolio_ap_po", "ImportPurchaseOrders"}.Concat(Vendor).ToArray,
                                  New Object() {SYS_IE.FORM_NAME.AP_DN, "dorvolio_ap_dn", "ImportApDebitNotes"}.Concat(Vendor).ToArray,
                                  New Object() {SYS_IE.FORM_NAME.AR_IN, "dorvolio_ar_in", "ImportArEntries"}.Concat(Customer).ToArray,
                                  New Object() {SYS_IE.FORM_NAME.AR_CN, "dorvolio_ar_cn", "ImportArCashEntries"}.Concat(Customer).ToArray}
        Try
            For Each D As Object() In Docs
                CustomModule.InsertTable(D(1), New Object() {"var_id", "IEFX1", "var_type", D(3), "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "IEK", "dou_rate", 0.00025, "dou_rate1", 4000, "dou_sub", 40000, "dou_net", 40000, "dou_funsub", 10, "dou_funnet", 10}.Concat(D.Skip(5)).ToArray)
                CustomModule.InsertTable(D(1) & "_det", "var_id", "IEFX1", "int_line", 1, "var_itemid", "IEI13", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 2, D(4), 20000, "dou_amt", 40000, "dou_net", 40000)
                Run(New SYS_IE(SYS_IE.IMP_EXP.Export, D(0), "document"), FilePath, "EXP_GENERAL", "IEFX1", "IEFX1")
                SetCells(FilePath, "SHEET1", 2, 1, "IEFX2")
                SetCells(FilePath, "SHEET2", 2, 1, "IEFX2")
                Run(New SYS_IE(SYS_IE.IMP_EXP.Import, D(0), "document"), FilePath, D(2))
                Assert.Equal(CustomModule.GetTable(D(1), Fields, Nothing, {"var_id", "=", "IEFX1"}, Nothing, Nothing).Rows(0).ItemArray,
                             CustomModule.GetTable(D(1), Fields, Nothing, {"var_id", "=", "IEFX2"}, Nothing, Nothing).Rows(0).ItemArray)
            Next
        Finally
            For Each D As Object() In Docs
                CustomModule.DeleteTable(D(1) & "_det", {"var_id", "IN", New String() {"IEFX1", "IEFX2"}})
                CustomModule.DeleteTable(D(1), {"var_id", "IN", New String() {"IEFX1", "IEFX2"}})
            Next
            CustomModule.DeleteTable("dorvolio_sl_ic_batch", {"var_itemid", "=", "IEI13"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI13"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI13"})
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IEE13"})
            CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "IECUS13"})
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEV13"})
            CustomModule.DeleteTable("dorvolio_sys_decimal", {"var_id", "=", "IEK"})
            CustomModule.DeleteTable("dorvolio_mt_cur", {"var_id", "=", "IEK"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Credit note: the note listed twice in SHEET1 brings its line twice, so the second line 1
    ' fails after the note is saved and its old line deleted; the stored line keeps its quantity
    ' of 2, not the 3 of the sheet.
    <Fact>
    Public Sub Credit_Note_Import_Keeps_Its_Old_Line_When_A_Line_Fails()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "IECUS14", "var_name", "IE Customer 14", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEE14", "var_name", "IE Seller 14")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI14", "var_name", "IE Item 14", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI14", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_ar_cn", "var_id", "IECN1", "var_type", "General Item Sale", "var_cusid", "IECUS14", "var_empid", "IEE14", "var_pricecode", "RETAIL", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_sub", 20, "dou_net", 20)
        CustomModule.InsertTable("dorvolio_ar_cn_det", "var_id", "IECN1", "int_line", 1, "var_itemid", "IEI14", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 2, "dou_price", 10, "dou_amt", 20, "dou_net", 20)
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.AR_CN, "credit note"), FilePath, "EXP_GENERAL", "IECN1", "IECN1")
            SetCells(FilePath, "SHEET2", 2, 8, 3)
            Using Book As New ExcelPackage(New FileInfo(FilePath))
                Dim Sheet As ExcelWorksheet = Book.Workbook.Worksheets("SHEET1")
                Sheet.Cells(2, 1, 2, Sheet.Dimension.End.Column).Copy(Sheet.Cells(3, 1))
                Book.Save()
            End Using
            TestDb.Messages.Clear()
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.AR_CN, "credit note"), FilePath, "ImportArCashEntries")
            Assert.Contains(TestDb.Messages, Function(m) m.StartsWith("Error:"))
            Assert.Equal({2.0}, CustomModule.GetTable("dorvolio_ar_cn_det", "dou_qty", Nothing, {"var_id", "=", "IECN1"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ar_cn_det", {"var_id", "=", "IECN1"})
            CustomModule.DeleteTable("dorvolio_ar_cn", {"var_id", "=", "IECN1"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI14"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI14"})
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IEE14"})
            CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", "IECUS14"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Purchase orders and debit notes (their Export and Import): a line that bears withholding tax
    ' but no VAT takes the document's withholding tax, so the lines add up to the header.
    <Fact>
    Public Sub Purchase_Order_And_Debit_Note_Import_Put_The_Withholding_Tax_On_Their_Line()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEV41", "var_name", "IE Vendor 41", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI41", "var_name", "IE Item 41", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI41", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        ' Form, table, import.
        Dim Docs As Object()() = {New Object() {SYS_IE.FORM_NAME.AP_PO, "dorvolio_ap_po", "ImportPurchaseOrders"},
                                  New Object() {SYS_IE.FORM_NAME.AP_DN, "dorvolio_ap_dn", "ImportApDebitNotes"}}
        Try
            For Each D As Object() In Docs
                CustomModule.InsertTable(D(1), "var_id", "IEWHT1", "var_type", "Purchase Inventory", "var_venid", "IEV41", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_taxper1", 10)
                CustomModule.InsertTable(D(1) & "_det", "var_id", "IEWHT1", "var_type", "Purchase Inventory", "int_line", 1, "var_itemid", "IEI41", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 2, "dou_cost", 10, "dou_amt", 20, "dou_net", 20, "tin_wht", 1)
                Run(New SYS_IE(SYS_IE.IMP_EXP.Export, D(0), "document"), FilePath, "EXP_GENERAL", "IEWHT1", "IEWHT1")
                CustomModule.DeleteTable(D(1) & "_det", {"var_id", "=", "IEWHT1"})
                CustomModule.DeleteTable(D(1), {"var_id", "=", "IEWHT1"})
                Run(New SYS_IE(SYS_IE.IMP_EXP.Import, D(0), "document"), FilePath, D(2))
                Assert.Equal({2.0, 2.0}, CustomModule.GetTable(D(1), "dou_taxdol1, dou_funtaxdol1", Nothing, {"var_id", "=", "IEWHT1"}, Nothing, Nothing).Rows(0).ItemArray)
                Assert.Equal({10.0, 2.0, 2.0}, CustomModule.GetTable(D(1) & "_det", "dou_taxper1, dou_taxdol1, dou_funtaxdol1", Nothing, {"var_id", "=", "IEWHT1"}, Nothing, Nothing).Rows(0).ItemArray)
            Next
        Finally
            For Each D As Object() In Docs
                CustomModule.DeleteTable(D(1) & "_det", {"var_id", "=", "IEWHT1"})
                CustomModule.DeleteTable(D(1), {"var_id", "=", "IEWHT1"})
            Next
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI41"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI41"})
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEV41"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Purchase requests (the purchase request's Export and Import): the deleted request comes back
    ' as AP_PR saved it, its requester, its currency (the line's vendor's), its line's vendor and
    ' home amounts.
    <Fact>
    Public Sub Purchase_Request_Export_Then_Import_Brings_The_Request_Back()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEV12", "var_name", "IE Vendor 12", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "IEE12", "var_name", "IE Requester 12")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI12", "var_name", "IE Item 12", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI12", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        Dim Header As String = "var_type, var_empid, var_status, var_cur, dou_sub, dou_net, dou_funsub, dou_funnet"
        Dim Line As String = "var_type, int_line, var_itemid, var_locid, var_uomid, dou_qty, dou_cost, dou_amt, dou_net, dou_funcost, dou_funsub, dou_funnet, var_venid"
        Try
            CustomModule.InsertTable("dorvolio_ap_pr", "var_id", "IEPR1", "var_type", "Purchase Inventory", "var_empid", "IEE12", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_sub", 37.5, "dou_net", 37.5, "dou_funsub", 37.5, "dou_funnet", 37.5)
            CustomModule.InsertTable("dorvolio_ap_pr_det", "var_id", "IEPR1", "var_type", "Purchase Inventory", "int_line", 1, "var_itemid", "IEI12", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 3, "dou_cost", 12.5, "dou_amt", 37.5, "dou_net", 37.5, "dou_funcost", 12.5, "dou_funsub", 37.5, "dou_funnet", 37.5, "var_venid", "IEV12")
            Dim Saved As Object() = CustomModule.GetTable("dorvolio_ap_pr", Header, Nothing, {"var_id", "=", "IEPR1"}, Nothing, Nothing).Rows(0).ItemArray
            Dim SavedLine As Object() = CustomModule.GetTable("dorvolio_ap_pr_det", Line, Nothing, {"var_id", "=", "IEPR1"}, Nothing, Nothing).Rows(0).ItemArray
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.AP_PR, "purchase request"), FilePath, "EXP_GENERAL", "IEPR1", "IEPR1")
            CustomModule.DeleteTable("dorvolio_ap_pr_det", {"var_id", "=", "IEPR1"})
            CustomModule.DeleteTable("dorvolio_ap_pr", {"var_id", "=", "IEPR1"})
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.AP_PR, "purchase request"), FilePath, "ImportPurchaseRequests")
            Assert.Equal(Saved, CustomModule.GetTable("dorvolio_ap_pr", Header, Nothing, {"var_id", "=", "IEPR1"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal(SavedLine, CustomModule.GetTable("dorvolio_ap_pr_det", Line, Nothing, {"var_id", "=", "IEPR1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ap_pr_det", {"var_id", "=", "IEPR1"})
            CustomModule.DeleteTable("dorvolio_ap_pr", {"var_id", "=", "IEPR1"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI12"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI12"})
            CustomModule.DeleteTable("dorvolio_mt_emp", {"var_id", "=", "IEE12"})
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEV12"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Main items (MT_ITE_MAIN's Export and Import): a main item renamed in the sheet keeps its id,
    ' its item is named after it again and keeps its attribute's name and value as the form saves.
    <Fact>
    Public Sub Main_Item_Export_Then_Import_Renames_The_Main_Item()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "IEMU", "var_name", "IE Main Unit")
        CustomModule.InsertTable("sm_ite", "var_id", "IEM1", "var_name", "IE Shirt", "var_uomid", "IEMU", "int_category", 1, "tin_inactive", 0, "var_prefix", "MT-ITE")
        CustomModule.InsertTable("sm_ite_det", "var_web_id", "IEM1", "var_dorvolio_id", "IEM1-S", "var_name", "Small")
        CustomModule.InsertTable("sm_ite_attr", "var_web_id", "IEM1", "var_dorvolio_id", "IEM1-S", "var_name", "IE Size S", "var_value", "S")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEM1-S", "var_name", "IE Shirt Small", "var_uomid", "IEMU", "var_mainid", "IEM1")
        Try
            Run(New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_ITE_MAIN, "main item"), FilePath, "EXP_GENERAL", "IEM1", "IEM1")
            SetCells(FilePath, "SHEET1", 2, 2, "IE Tee")
            Run(New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_ITE_MAIN, "main item"), FilePath, "IMP_MT_ITE_MAIN")
            Assert.Equal({"IE Tee", "IE Tee Small"}, {Name("sm_ite", "IEM1"), Name("dorvolio_mt_ite", "IEM1-S")})
            Assert.Equal({"IE Size S", "S"}, CustomModule.GetTable("sm_ite_attr", "var_name, var_value", Nothing, {"var_web_id", "=", "IEM1"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "=", "IEMU"})
            CustomModule.DeleteTable("sm_ite", {"var_id", "=", "IEM1"})
            CustomModule.DeleteTable("sm_ite_det", {"var_web_id", "=", "IEM1"})
            CustomModule.DeleteTable("sm_ite_attr", {"var_web_id", "=", "IEM1"})
            For Each T As String In {"dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri"}
                CustomModule.DeleteTable(T, {"var_id", "=", "IEM1-S"})
            Next
            File.Delete(FilePath)
        End Try
    End Sub

End Class
