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

End Class
