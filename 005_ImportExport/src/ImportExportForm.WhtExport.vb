' Builds an Excel workbook with resident and non-resident sheets, fills each through EXP_RPT_WHT,
' saves it to FilePath, then opens it.
Imports MySql.Data.MySqlClient
Imports System.IO
Imports OfficeOpenXml
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits Form

    Public Sub EXP_RPT_M007D003()
        Try

            Dim fi As FileInfo
            Using xlPackage As New ExcelPackage
            Dim wb As ExcelWorkbook = xlPackage.Workbook
            Dim ws_resident As ExcelWorksheet = wb.Worksheets.Add("WHT_Resident")
            Dim ws_nonresident As ExcelWorksheet = wb.Worksheets.Add("WHT_Non_Resident")

            ' Flag 1 goes with the resident sheet and 2 with the non-resident sheet.
            EXP_RPT_WHT(ws_resident, 1)
            EXP_RPT_WHT(ws_nonresident, 2)

            fi = New FileInfo(FilePath)
            xlPackage.SaveAs(fi)
            End Using
            CloseForm("export")
            ' This runs after the Using block, so the file is already saved and the package
            ' disposed.
            System.Diagnostics.Process.Start(FilePath)
        Catch ex As Exception
            ' Any failure skips the open and shows the exception message.
            EndProcess()
            CustomClass.CustomModule.Loading_Message(MSG_TYPE.error, MSG_KEY.GeneralError, New String() {ex.Message})
        End Try
    End Sub

End Class
