Imports System.IO
Imports OfficeOpenXml
Imports Xunit

Public Class ImportExportTests

    ' SYS_IE reads an import sheet through EPPlus: the first row names the columns, numbers and
    ' dates come back as text the importers convert, blank cells as DBNull, blank rows not at all.
    <Fact>
    Public Sub SYS_IE_ReadsXlsxSheetIntoDataTable()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        Using Package As New ExcelPackage()
            Dim Sheet As ExcelWorksheet = Package.Workbook.Worksheets.Add("SHEET1")
            Sheet.Cells("A1").Value = "Item ID" : Sheet.Cells("B1").Value = "Quantity" : Sheet.Cells("C1").Value = "Date (dd-MMM-YYYY)"
            Sheet.Cells("A2").Value = "IT0001" : Sheet.Cells("B2").Value = 2.5 : Sheet.Cells("C2").Value = New Date(2024, 1, 15)
            Sheet.Cells("C2").Style.Numberformat.Format = "dd-mmm-yyyy"
            Sheet.Cells("A4").Value = "IT0002"
            Package.SaveAs(New FileInfo(FilePath))
        End Using
        Try
            Dim Table As DataTable = ImportExport.SYS_IE.ExcelToDatatable(FilePath, "Sheet1$")
            Assert.Equal({"Item ID", "Quantity", "Date (dd-MMM-YYYY)"}, Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
            Assert.Equal(2, Table.Rows.Count)
            Assert.Equal(2.5, CDbl(Table.Rows(0)("Quantity")))
            Assert.Equal(New Date(2024, 1, 15), CDate(Table.Rows(0)("Date (dd-MMM-YYYY)")))
            Assert.Equal("IT0002", Table.Rows(1)("Item ID"))
            Assert.True(IsDBNull(Table.Rows(1)("Quantity")))
        Finally
            File.Delete(FilePath)
        End Try
    End Sub

    ' Debit notes (the debit note's Export and Import): a line that bears withholding tax but no VAT
    ' takes the note's withholding tax, so the lines add up to the header.
    <Fact>
    Public Sub Debit_Note_Import_Puts_The_Withholding_Tax_On_Its_Line()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEV41", "var_name", "IE Vendor 41", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI41", "var_name", "IE Item 41", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI41", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_ap_dn", "var_id", "IEDN41", "var_type", "Purchase Inventory", "var_venid", "IEV41", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_taxper1", 10)
        CustomModule.InsertTable("dorvolio_ap_dn_det", "var_id", "IEDN41", "int_line", 1, "var_itemid", "IEI41", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 2, "dou_cost", 10, "dou_amt", 20, "dou_net", 20, "tin_wht", 1)
        Try
            ImportExportJobsTests.Run(New ImportExport.SYS_IE(ImportExport.SYS_IE.IMP_EXP.Export, ImportExport.SYS_IE.FORM_NAME.AP_DN, "debit note"), FilePath, "EXP_GENERAL", "IEDN41", "IEDN41")
            CustomModule.DeleteTable("dorvolio_ap_dn_det", {"var_id", "=", "IEDN41"})
            CustomModule.DeleteTable("dorvolio_ap_dn", {"var_id", "=", "IEDN41"})
            ImportExportJobsTests.Run(New ImportExport.SYS_IE(ImportExport.SYS_IE.IMP_EXP.Import, ImportExport.SYS_IE.FORM_NAME.AP_DN, "debit note"), FilePath, "ImportApDebitNotes")
            Assert.Equal({2.0, 2.0}, CustomModule.GetTable("dorvolio_ap_dn", "dou_taxdol1, dou_funtaxdol1", Nothing, {"var_id", "=", "IEDN41"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({10.0, 2.0, 2.0}, CustomModule.GetTable("dorvolio_ap_dn_det", "dou_taxper1, dou_taxdol1, dou_funtaxdol1", Nothing, {"var_id", "=", "IEDN41"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ap_dn_det", {"var_id", "=", "IEDN41"})
            CustomModule.DeleteTable("dorvolio_ap_dn", {"var_id", "=", "IEDN41"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI41"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI41"})
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEV41"})
            File.Delete(FilePath)
        End Try
    End Sub

    ' Purchase orders (the order's Export and Import): a line that bears withholding tax but no VAT
    ' takes the order's withholding tax, so the lines add up to the header.
    <Fact>
    Public Sub Purchase_Order_Import_Puts_The_Withholding_Tax_On_Its_Line()
        TestDb.Connect()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "IEV38", "var_name", "IE Vendor 38", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "IEI38", "var_name", "IE Item 38", "var_type", "Inventory Part", "var_uomid", "PCS")
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "IEI38", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_ap_po", "var_id", "IEPO38", "var_type", "Purchase Inventory", "var_venid", "IEV38", "var_status", "Open", "dat_date", New Date(2024, 3, 5), "dat_due", New Date(2024, 3, 5), "var_cur", "USD", "dou_rate", 1, "dou_taxper1", 10)
        CustomModule.InsertTable("dorvolio_ap_po_det", "var_id", "IEPO38", "var_type", "Purchase Inventory", "int_line", 1, "var_itemid", "IEI38", "var_locid", "MAIN", "var_uomid", "PCS", "dou_qty", 2, "dou_cost", 10, "dou_amt", 20, "dou_net", 20, "tin_wht", 1)
        Try
            ImportExportJobsTests.Run(New ImportExport.SYS_IE(ImportExport.SYS_IE.IMP_EXP.Export, ImportExport.SYS_IE.FORM_NAME.AP_PO, "purchase order"), FilePath, "EXP_GENERAL", "IEPO38", "IEPO38")
            CustomModule.DeleteTable("dorvolio_ap_po_det", {"var_id", "=", "IEPO38"})
            CustomModule.DeleteTable("dorvolio_ap_po", {"var_id", "=", "IEPO38"})
            ImportExportJobsTests.Run(New ImportExport.SYS_IE(ImportExport.SYS_IE.IMP_EXP.Import, ImportExport.SYS_IE.FORM_NAME.AP_PO, "purchase order"), FilePath, "ImportPurchaseOrders")
            Assert.Equal({2.0, 2.0}, CustomModule.GetTable("dorvolio_ap_po", "dou_taxdol1, dou_funtaxdol1", Nothing, {"var_id", "=", "IEPO38"}, Nothing, Nothing).Rows(0).ItemArray)
            Assert.Equal({10.0, 2.0, 2.0}, CustomModule.GetTable("dorvolio_ap_po_det", "dou_taxper1, dou_taxdol1, dou_funtaxdol1", Nothing, {"var_id", "=", "IEPO38"}, Nothing, Nothing).Rows(0).ItemArray)
        Finally
            CustomModule.DeleteTable("dorvolio_ap_po_det", {"var_id", "=", "IEPO38"})
            CustomModule.DeleteTable("dorvolio_ap_po", {"var_id", "=", "IEPO38"})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", "IEI38"})
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_id", "=", "IEI38"})
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "IEV38"})
            File.Delete(FilePath)
        End Try
    End Sub

End Class
