' Builds an Excel tax record workbook with EPPlus, either a purchase record (wsOrder 0, footer tag
' PR) or a sale record (any other wsOrder, footer tag SR), and then opens it. The data set named
' by DSET_NAME is fetched with RPT_PARAM, and its column names are normalised. The company header
' and the exchange rate come from two fixed procedures, read at the same table index as the data
' table. Each data table gets a five-row banded heading (rows 9 to 13), one sheet row per data row
' from row 14, and a USD total row and a KHR total row beneath. The package is saved to FilePath,
' the export form is closed and the saved file is launched.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Drawing.Chart
Imports System.Threading
Imports CustomClass
Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Fills one worksheet named WS_NAME. wsOrder picks the layout: 0 gives the purchase columns
    ''' and PR footer, and any other value gives the sale columns and SR footer. Progress goes to
    ''' the UI through BeginInvoke, so the form handle must already exist when this runs.
    ''' </summary>
    Public Sub EXP_RPT_TAX_PR_SR(ByVal DSET_NAME As String, ByVal WS_NAME As String, ByVal wsOrder As Integer)
        ' Holds the report rows. The same TableIndex is later used to index dtHead and dtExch, so
        ' those result sets need at least as many tables as this one.
        Dim Data As DataSet = GetProcedure(DSET_NAME, RPT_PARAM)
        ' Only row 0 of this result is read, by position: columns 1 to 4 for the name and address
        ' lines, 5 and 6 for telephones, 11 for the TIN, and 15 for the business activity.
        Dim dtHead As DataSet = GetProcedure("DORVOLIO_PRO_REP_SYS_HEADER")
        ' Row 0, column 0 is the conversion rate. Every place that reads it falls back to 1 when
        ' the table has no rows, so the KHR totals then equal the USD totals.
        Dim dtExch As DataSet = GetProcedure("TAX_EXCHANG_RATE")
        Dim RowIndex As Integer
        Dim RecordCount As Integer
        Dim Values As String() = {"Date", "Rec / Inv/ Custom No.", "Suppliers", "VAT No.", "Description", "Qty", "Purchase", "Taxable Value", "VAT", "Taxable", "VAT", "Total (VAT Inclusive)", "PV/BV No."}
        Dim AlternateValues As String() = {"Date", "Rec / Inv / Custom No.", "Clients", "VAT No.", "Description", "Qty", "VAT Exempt Sales", "USD", "Custom Rate", "KHR", "Sale Value", "VAT", "Sale Value", "VAT", "Total (VAT Inclusive)"}
        ' The package is disposed when the Using block ends, after SaveAs has written the file.
        ' Process.Start below therefore opens a file that is already closed.
        Using pk As New ExcelPackage()
        Dim wb As ExcelWorkbook = pk.Workbook
        Dim Worksheet As ExcelWorksheet = wb.Worksheets.Add(WS_NAME)
        ' Every table in the result set is laid out on the one worksheet created above, starting
        ' again at row 1 for the header and at row 14 for data.
        For TableIndex As Integer = 0 To Data.Tables.Count - 1
            ' Renames columns in place so later lookups such as "EXPORT/KHR" can find them by
            ' name. For example, "Export KHR" has no "Kh", is upper-cased to "EXPORT KHR", and its
            ' space becomes a slash, giving "EXPORT/KHR". Replace is case-sensitive, so each step
            ' only matches the exact casing it sees at that point.
            Data.Tables(TableIndex).Columns.Cast(Of DataColumn)().ToList().ForEach(Sub(col)
                                                                                       col.ColumnName = col.ColumnName.Replace("Kh", "").ToUpper()
                                                                                       col.ColumnName = col.ColumnName.Replace("En", "").ToUpper()
                                                                                       col.ColumnName = col.ColumnName.Replace("_", "/")
                                                                                       col.ColumnName = col.ColumnName.Replace(" ", "/")
                                                                                   End Sub)
            ' Used only in the first progress message, before the per-row messages replace it.
            RecordCount = Data.Tables(TableIndex).Rows.Count

            'START BODY REPORT'
            RowIndex = 13
            ' RowIndex starts at the last heading row (13) and is incremented before each write,
            ' so the first data row lands on sheet row 14. The two total rows then sit at RowIndex
            ' + 1 and RowIndex + 2.
            With Worksheet
                ' Row 10 holds the wrapped sale sub-headings (VAT registered / final user), so it
                ' is heightened only for the sale layout.
                If wsOrder = 1 Then .Row(10).Height = 38.25
                With .Cells
                    ' Auto-fit runs first over the whole sheet, and the explicit widths set below
                    ' then override it for the report columns. The font, centring and wrapping
                    ' applied here are the defaults that the later cell styles refine.
                    .AutoFitColumns()
                    .Style.Font.Size = 9
                    .Style.Font.Name = "Khmer OS"
                    .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                    .Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                    .Style.WrapText = True
                End With

                ' EPPlus margins are in inches. A landscape A4 page at 71 percent scale, centred
                ' horizontally, is what the column widths below are sized to fit.
                With .PrinterSettings
                    .BottomMargin = 0.52
                    .TopMargin = 0.52
                    .LeftMargin = 0.32
                    .RightMargin = 0.25
                    .HeaderMargin = 0.12
                    .FooterMargin = 0.16
                    .HorizontalCentered = True
                    .PaperSize = ePaperSize.A4
                    .Scale = 71
                    .Orientation = eOrientation.Landscape
                End With
                ' Each width pair is purchase value versus sale value. The sale layout has more
                ' columns, so most of its widths are narrower to fit the same page.
                .Column(1).Width = 10
                .Column(2).Width = If(wsOrder = 0, 15, 13.5)
                .Column(3).Width = If(wsOrder = 0, 24, 21)
                .Column(4).Width = If(wsOrder = 0, 16, 12.5)
                .Column(5).Width = If(wsOrder = 0, 34, 23.8)
                .Column(6).Width = If(wsOrder = 0, 10, 8.7)
                .Column(7).Width = If(wsOrder = 0, 15, 13)
                .Column(8).Width = If(wsOrder = 0, 13, 11)
                .Column(9).Width = If(wsOrder = 0, 12, 10.5)
                .Column(10).Width = If(wsOrder = 0, 13, 10.2)
                .Column(11).Width = 12
                .Column(12).Width = If(wsOrder = 0, 15, 10.8)

                ' Only the sale layout uses columns 13 and 14 as money columns, so only it sets
                ' their widths here; column 13 keeps its purchase width otherwise.
                If wsOrder = 1 Then
                    .Column(13).Width = 12
                    .Column(14).Width = 10.2
                End If

                ' &P and &N are Excel footer codes for the current page and the page count. The
                ' right-hand tag marks which record the printout belongs to.
                With .HeaderFooter
                    .EvenFooter.CenteredText = "Page &P of &N"
                    .OddFooter.CenteredText = "Page &P of &N"
                    If wsOrder = 0 Then
                        .EvenFooter.RightAlignedText = "PR"
                        .OddFooter.RightAlignedText = "PR"
                    Else
                        .EvenFooter.RightAlignedText = "SR"
                        .OddFooter.RightAlignedText = "SR"
                    End If
                End With
                'HEADER COMPANY'
                If dtHead.Tables(TableIndex).Rows.Count > 0 Then
                    ' The company block (rows 1 to 8) is written only when the header procedure
                    ' returned a row. Without one, the sheet starts directly at the column
                    ' headings in row 9. Rows 1 and 2 span from column 1 to the data table's last
                    ' column, so their width follows the column count of the result.
                    With .Cells(1, 1, 1, Data.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        With .Style
                            .Font.Size = 14
                            .Font.Name = "Khmer OS Muol Light"
                            .HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                        End With
                        If wsOrder = 0 Then
                            .Value = "សៀវភៅទិន្នានុប្បវត្តិទិញ (PURCHASE RECORD)"
                        Else
                            .Value = "សៀវភៅទិន្នានុប្បវត្តិលក់ (SALE RECORD)"
                        End If
                    End With
                    With .Cells(2, 1, 2, Data.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        With .Style
                            .Font.Size = 12
                            .Font.Name = "Khmer OS Muol Light"
                            .HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                        End With
                        ' The second title line is built from RPT_PARAM(11), so that parameter
                        ' must be present whenever header data exists.
                        .Value = Display_Year_KH(RPT_PARAM(11))
                    End With
                    '*** ADD HEADER INFO *****
                    With .Cells(3, 1, 3, 6)
                        .Merge = True
                        ' Left side rows 3 to 6 (columns 1 to 6) take header columns 1, 2, 3 and 4
                        ' in order. Right side rows 4 to 7 pair a Khmer label row with an English
                        ' label row showing the same value: column 11 (TIN) on rows 4 and 5, and
                        ' column 15 (activity) on rows 6 and 7.
                        .Value = dtHead.Tables(TableIndex).Rows(0)(1)
                        .Style.Font.Size = 12
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(4, 1, 4, 6)
                        .Merge = True
                        .Value = dtHead.Tables(TableIndex).Rows(0)(2)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(4, 8, 4, 10)
                        .Merge = True
                        .Value = "លេខអត្តសញ្ញាណកម្ម អ.ត.ប "
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(4, 11, 4, Data.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = dtHead.Tables(TableIndex).Rows(0)(11)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(5, 1, 5, 6)
                        .Merge = True
                        .Value = dtHead.Tables(TableIndex).Rows(0)(3)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(5, 8, 5, 10)
                        .Merge = True
                        .Value = "VAT TIN No: "
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(5, 11, 5, Data.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = dtHead.Tables(TableIndex).Rows(0)(11)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(6, 1, 6, 6)
                        .Merge = True
                        .Value = dtHead.Tables(TableIndex).Rows(0)(4)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(6, 8, 6, 10)
                        .Merge = True
                        .Value = "សកម្មភាពអាជីវកម្មចម្បងៈ "
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(6, 11, 6, Data.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = dtHead.Tables(TableIndex).Rows(0)(15)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(7, 1, 7, 6)
                        .Merge = True
                        ' The second number is appended only when header column 6 is not empty.
                        ' For example, "012" and "" give "012", while "012" and "099" give "012
                        ' 099" here and "012 , 099" on the English line below.
                        .Value = "ទូរស័ព្ទ ៖ " & If(dtHead.Tables(TableIndex).Rows(0)(6).ToString = "", dtHead.Tables(TableIndex).Rows(0)(5).ToString, dtHead.Tables(TableIndex).Rows(0)(5).ToString & " " & dtHead.Tables(TableIndex).Rows(0)(6).ToString)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(7, 8, 7, 10)
                        .Merge = True
                        .Value = "Business Activity: "
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(7, 11, 7, Data.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = dtHead.Tables(TableIndex).Rows(0)(15)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(8, 1, 8, 5)
                        .Merge = True
                        .Value = "Telephone : " & If(dtHead.Tables(TableIndex).Rows(0)(6).ToString = "", dtHead.Tables(TableIndex).Rows(0)(5).ToString, dtHead.Tables(TableIndex).Rows(0)(5).ToString & " , " & dtHead.Tables(TableIndex).Rows(0)(6).ToString)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    ' The label ends one column short of the last column so that the rate value
                    ' can sit alone in the final column on row 8.
                    With .Cells(8, 8, 8, Data.Tables(TableIndex).Columns.Count - 1)
                        .Merge = True
                        .Value = "អត្រាប្តូរប្រាក់ (Conversion rate)"
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(8, Data.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        ' Writes the same rate, with the same fallback of 1, that the KHR totals
                        ' are multiplied by, so the printed rate matches the converted figures.
                        .Value = If(dtExch.Tables(TableIndex).Rows.Count > 0, dtExch.Tables(TableIndex).Rows(0)(0), 1)
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Right
                    End With
                End If
                '****** END HEADER INFO *****'
                '*** TABLE HEADER ***'
                With .Cells(9, 1, 11, 1)
                    ' Columns 1 to 7 share the same shape in both layouts: one heading merged down
                    ' rows 9 to 11, with row 13 carrying the currency labels. Columns 3 and 7
                    ' switch their text between supplier/purchase wording and buyer/sale wording.
                    .Value = "ថ្ងៃខែ"
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    .Merge = True
                End With
                With .Cells(9, 2, 11, 2)
                    .Value = "លេខវិក្កយបត្រ / ប្រតិវេទ"
                    .Merge = True
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
                With .Cells(9, 3, 11, 3)
                    .Value = If(wsOrder = 0, "អ្នកផ្គត់ផ្គង់", "អ្នកទិញ")
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    .Merge = True
                End With
                With .Cells(9, 4, 11, 4)
                    .Value = "លេខ អ.ត.ប"
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    .Merge = True
                End With
                With .Cells(9, 5, 11, 5)
                    .Value = "សេចក្តីបរិយាយ"
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    .Merge = True
                End With
                With .Cells(9, 6, 11, 6)
                    .Value = "បរិមាណ"
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    .Merge = True
                End With
                With .Cells(9, 7, 11, 7)
                    .Value = If(wsOrder = 0, "ការទិញមិនជាប់អាករ ឬ ការទិញគ្មានឥណទាន", "ការផ្គត់ផ្គង់មិនជាប់អាករ")
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    .Merge = True
                End With
                ' Row 13 labels the currency of each money column. Columns 8 to 10 read KHR, KHR,
                ' USD for purchases and USD, Custom Rate, KHR for sales, which matches how the KHR
                ' total row treats them later.
                With .Cells(13, 7)
                    .Value = "USD"
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
                With .Cells(13, 8)
                    .Value = If(wsOrder = 0, "KHR", "USD")
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
                With .Cells(13, 9)
                    .Value = If(wsOrder = 0, "KHR", "Custom Rate")
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
                With .Cells(13, 10)
                    .Value = If(wsOrder = 0, "USD", "KHR")
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
                'COLM TOTAL
                With .Cells(13, 11)
                    .Value = "USD"
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
                With .Cells(13, 12)
                    .Value = "USD"
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
                ' The sale layout groups columns 8 to 10 as export and 11 to 14 as local taxable
                ' sales, split into VAT-registered buyers (11 to 12) and final users (13 to the
                ' second-last column). The last column is the VAT-inclusive total.
                If wsOrder <> 0 Then
                    'MERGE COLUMN FOR Local Salae
                    With .Cells(9, 11, 9, 14)
                        ' This banner is fixed at columns 11 to 14, while the final-user band
                        ' below ends at the second-last data column. The two line up only when the
                        ' sale table has 15 columns.
                        .Merge = True
                        .Value = "ការលក់ជាប់អាករ (Local Slae)"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Style.WrapText = True
                    End With
                    '***START HEADER ROW 10**********'
                    With .Cells(10, 11, 10, 12)
                        .Merge = True
                        .Value = "ការលក់អោយបុគ្គលជាប់អាករ (VAT Registered)"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Style.WrapText = True
                    End With
                    With .Cells(10, 13, 10, Data.Tables(TableIndex).Columns.Count - 1)
                        .Merge = True
                        .Value = "ការលក់អោយអ្នកប្រើប្រាស់ (Final User)"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Style.WrapText = True
                    End With
                    '----ROW 9 AND ROW 10 COMMON DATA
                    With .Cells(9, Data.Tables(TableIndex).Columns.Count, 11, Data.Tables(TableIndex).Columns.Count)
                        ' Takes the last data column whatever the column count, merged down rows 9
                        ' to 11 like the single-column headings.
                        .Merge = True
                        .Value = "សរុបថ្លៃលក់រួមទាំងអាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    '***END HEADER ROW 10**********'
                    'FOR HEADER VALUE COLMN 11
                    With .Cells(11, 11)
                        .Value = "តម្លៃជាប់អាករ"
                    End With
                    'FOR  COLM 13
                    With .Cells(11, 13)
                        .Value = "តម្លៃជាប់អាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(11, 12)
                        .Value = "អាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(11, 14)
                        .Value = "អាករ"
                    End With

                    'MERGE COLUMN FOR MEGER COLUM 1, COLM 2, COLM3, COLM 5, COLM 6'
                    With .Cells(12, 1, 13, 1)
                        ' Merges rows 12 and 13 for the descriptive columns 1 to 6, because the
                        ' sale layout uses row 12 as an extra band label (Export Sale) that these
                        ' columns do not have.
                        .Merge = True
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(12, 2, 13, 2)
                        .Merge = True
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(12, 3, 13, 3)
                        .Merge = True
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(12, 4, 13, 4)
                        .Merge = True
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(12, 5, 13, 5)
                        .Merge = True
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(12, 6, 13, 6)
                        .Merge = True
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With

                    'MERGE COLUMN FOR Export and label
                    With .Cells(12, 8, 12, 10)
                        .Merge = True
                        .Value = "Export Sale"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    ' The export block is merged down rows 9 to 11 in columns 8 to 10, with its
                    ' English label on row 12 and the per-column currencies on row 13.
                    With .Cells(9, 8, 11, 10)
                        .Merge = True
                        .Value = "ការនាំចេញ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    'HEADER BOTTOM
                    With .Cells(13, 13)
                        .Value = "USD"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(13, 14)
                        .Value = "USD"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(13, 15)
                        .Value = "USD"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With

                Else
                    ' The purchase layout puts the total excluding imports in column 12 and the
                    ' expense voucher number in column 13, each merged down rows 9 to 11. Columns
                    ' 8 to 11 become taxable purchases, split into import (8 to 9) and local (10
                    ' to 11) value/VAT pairs.
                    With .Cells(9, 12, 11, 12)
                        .Value = "សរុបការទិញមិនរួមបញ្ចូលការនាំចូល"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Merge = True
                    End With
                    With .Cells(9, 13, 11, 13)
                        .Value = "លេខចំណាយ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Merge = True
                    End With
                    '************START MERGE COLUMN ***************'
                    With .Cells(9, 8, 9, 11)
                        .Value = "ការទិញជាប់អាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Merge = True
                    End With
                    With .Cells(10, 8, 10, 9)
                        .Value = "ការនាំចូល (Import)"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Merge = True
                    End With
                    With .Cells(10, 10, 10, 11)
                        .Value = "ការទិញក្នុងស្រុក (Local)"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Merge = True
                    End With
                    '************END MERGE COLUMN ***************'
                    With .Cells(11, 8)
                        .Value = "តម្លៃជាប់អាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(11, 9)
                        .Value = "អាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(11, 10)
                        .Value = "តម្លៃជាប់អាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    With .Cells(11, 11)
                        .Value = "អាករ"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With

                    'HEADER BOTTOM
                    With .Cells(13, 7)
                        .Value = "USD"
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                End If
                ' Applies one fill and one outer border to the whole heading band, rows 9 to 13
                ' across every data column. This runs after the per-cell borders, so it frames
                ' them without removing them.
                With .Cells(9, 1, 13, Data.Tables(TableIndex).Columns.Count)
                    .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                    .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(251, 228, 213))
                    .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                End With
            End With

            'REPORT BODY'
            If Data.Tables(TableIndex).Rows.Count > 0 Then
                ' BeginInvoke queues the text update on the form's UI thread without waiting for
                ' it. The per-row messages that follow show the sheet row being written, not the
                ' count of rows written.
                BeginInvoke(UpdMarq, "Export: " + RecordCount.ToString)
                For Each Row As DataRow In Data.Tables(TableIndex).Rows
                    BeginInvoke(UpdMarq, "Export: " + RowIndex.ToString)
                    RowIndex += 1
                    ' Writes every column by ordinal, so sheet column = ordinal + 1. Null values
                    ' become empty strings, which the total sums below treat as 0.
                    Data.Tables(TableIndex).Columns.Cast(Of DataColumn)().ToList().ForEach(Sub(col)
                                                                                               Worksheet.Cells(RowIndex, col.Ordinal + 1).Value = If(Row.IsNull(col), "", Row(col))
                                                                                           End Sub)
                    ' Pauses for one millisecond per row, which yields the thread between the
                    ' queued UI updates.
                    System.Threading.Thread.Sleep(1)
                Next
                With Worksheet
                    Dim ColumnIndex As Integer
                    'ROW TOTAL
                    With .Cells(RowIndex + 1, 1, RowIndex + 2, Data.Tables(TableIndex).Columns.Count)
                        ' Shades and frames both total rows across the full width before their
                        ' cells are filled in.
                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With
                    'END ROW TOTAL COLUMN
                    'Total Colum Qty      
                    With .Cells(RowIndex + 1, 1, RowIndex + 1, Data.Tables(TableIndex).Columns.IndexOf("Qty"))
                        ' The label spans sheet columns 1 through the Qty ordinal, which are
                        ' exactly the columns before Qty. For example, if Qty is ordinal 5, the
                        ' label covers columns 1 to 5 and the Qty total goes in column 6.
                        .Merge = True
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Right
                        .Value = "សរុបជាដុល្លារ (Total in USD)                                                   "
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With

                    With .Cells(RowIndex + 2, 1, RowIndex + 2, Data.Tables(TableIndex).Columns.IndexOf("Qty"))
                        .Merge = True
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Right
                        .Value = "សរុបជារៀល (Total in KHR)                                                        "
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With
                    ' Walks from the Qty column to the last column. Row RowIndex + 1 gets the
                    ' plain USD sum, and row RowIndex + 2 gets the KHR figure.
                    For ColumnIndex = Data.Tables(TableIndex).Columns.IndexOf("Qty") To Data.Tables(TableIndex).Columns.Count - 1
                        With .Cells(RowIndex + 1, ColumnIndex + 1)
                            With .Style
                                .Border.BorderAround(Style.ExcelBorderStyle.Thin)
                                .Font.Bold = True
                            End With
                        End With
                        With .Cells(RowIndex + 2, ColumnIndex + 1)
                            With .Style
                                .Border.BorderAround(Style.ExcelBorderStyle.Thin)
                                .Font.Bold = True
                            End With
                        End With
                        ' The purchase and sale branches differ in two ways: the purchase totals
                        ' stop before the last column, and the sale layout also leaves its export
                        ' KHR column unconverted.
                        If wsOrder = 0 Then 'For PR'
                            ' The last purchase column gets no sums; the Exit For leaves it with
                            ' only its border and bold style.
                            If ColumnIndex < Data.Tables(TableIndex).Columns.Count - 1 Then
                                ' Each value is summed with Double.Parse on its text, and empty
                                ' text counts as 0. For example, 10, "" and 5.5 give 15.5, so
                                ' every non-empty cell in these columns must parse as a number.
                                .SetValue(RowIndex + 1, ColumnIndex + 1, Data.Tables(TableIndex).AsEnumerable().Sum(Function(r) If(r(ColumnIndex).ToString() = "", 0, Double.Parse(r(ColumnIndex)))))
                                If ColumnIndex = Data.Tables(TableIndex).Columns.IndexOf("Qty") Then 'FOR Total Qty '
                                    ' The KHR row keeps the plain quantity count with no exchange
                                    ' rate applied.
                                    .SetValue(RowIndex + 2, ColumnIndex + 1, Data.Tables(TableIndex).AsEnumerable().Sum(Function(r) If(r(ColumnIndex).ToString() = "", 0.0, Double.Parse(r(ColumnIndex)))))
                                Else
                                    ' The KHR total is the USD sum times the rate. For example, a
                                    ' 15.5 sum at a rate of 4100 gives 63550, and with no rate row
                                    ' it stays 15.5.
                                    .SetValue(RowIndex + 2, ColumnIndex + 1, Data.Tables(TableIndex).AsEnumerable().Sum(Function(r) If(r(ColumnIndex).ToString() = "", 0, Double.Parse(r(ColumnIndex)))) * If(dtExch.Tables(TableIndex).Rows.Count > 0, dtExch.Tables(TableIndex).Rows(0)(0), 1))
                                End If
                            Else
                                ' Reached only at the last column, so the loop would end here in
                                ' any case; the exit just skips that column's sums.
                                Exit For
                            End If
                        Else
                            ' Unlike the purchase branch, the sale totals run through the last
                            ' column, so the VAT-inclusive total is summed too.
                            .SetValue(RowIndex + 1, ColumnIndex + 1, Data.Tables(TableIndex).AsEnumerable().Sum(Function(r) If(r(ColumnIndex).ToString() = "", 0, Double.Parse(r(ColumnIndex)))))
                            ' The export KHR column already holds riels, so its KHR total is its plain
                            ' sum, like the quantity's.
                            If ColumnIndex = Data.Tables(TableIndex).Columns.IndexOf("Qty") OrElse ColumnIndex = Data.Tables(TableIndex).Columns.IndexOf("EXPORT/KHR") Then 'FOR Total Qty '
                                ' Qty and the riel export column are summed without conversion.
                                ' Every other column, including the custom rate column, is
                                ' multiplied by the exchange rate below.
                                .SetValue(RowIndex + 2, ColumnIndex + 1, Data.Tables(TableIndex).AsEnumerable().Sum(Function(r) If(r(ColumnIndex).ToString() = "", 0.0, Double.Parse(r(ColumnIndex)))))
                            Else
                                ' The conversion is the same as in the purchase branch: the plain
                                ' column sum times the row-0 rate, or times 1 when no rate row
                                ' exists.
                                .SetValue(RowIndex + 2, ColumnIndex + 1, Data.Tables(TableIndex).AsEnumerable().Sum(Function(r) If(r(ColumnIndex).ToString() = "", 0, Double.Parse(r(ColumnIndex)))) * If(dtExch.Tables(TableIndex).Rows.Count > 0, dtExch.Tables(TableIndex).Rows(0)(0), 1))
                            End If
                        End If
                    Next
                End With
            Else
                ' With no data rows, the two shaded total rows still appear at rows 14 and 15 with
                ' their labels, but with no sums.
                With Worksheet
                    'Total Colum Qty      
                    With .Cells(RowIndex + 1, 1, RowIndex + 2, Data.Tables(TableIndex).Columns.Count)
                        ' The label merges below still depend on finding the Qty column by name,
                        ' even when the table is empty.
                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                    End With

                    'Total Colum Qty      
                    With .Cells(RowIndex + 1, 1, RowIndex + 1, Data.Tables(TableIndex).Columns.IndexOf("Qty"))
                        .Merge = True
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Right
                        .Value = "សរុបជាដុល្លារ (Total in USD)                                                   "
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With

                    With .Cells(RowIndex + 2, 1, RowIndex + 2, Data.Tables(TableIndex).Columns.IndexOf("Qty"))
                        .Merge = True
                        .Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Right
                        .Value = "សរុបជារៀល (Total in KHR)                                                        "
                        .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With
                End With
            End If
        Next
        ' Saves once, after all tables have been rendered. This overwrites any existing file at
        ' FilePath.
        pk.SaveAs(New FileInfo(FilePath))
        End Using
        ' Posted asynchronously like the progress messages, so it may be shown after the
        ' form-closing call below has been issued.
        BeginInvoke(UpdMarq, "Report is completing...")
        ' Called after the package is disposed, so the export UI is closed only once the workbook
        ' is written.
        CloseForm("export")
        ' Launches the saved workbook with the application that the operating system associates
        ' with its file type.
        System.Diagnostics.Process.Start(FilePath)

    End Sub

End Class
