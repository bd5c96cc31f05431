' Builds one printable worksheet of a salary-tax report with EPPlus: a stored procedure chosen by
' wsOrder supplies the employee rows, and two more procedures supply the report header text and an
' exchange rate. When wsOrder is 1, the sheet lists resident staff and groups them by the bracket
' code held in the Function column. Any other value lists non-resident and fringe-benefit rows and
' groups them by a status predicate. For each result table the method writes Khmer and English
' titles in rows 7 and 8, currency subtitles in row 9 and data from row 10, then a total row and a
' summary block below it. Many cells are found by column name with Columns.IndexOf, so the
' procedures must return those names, and the header and rate sets are read at the same table
' index as the data. Progress text is queued to the form's thread through BeginInvoke while rows
' are written.
Imports System.Data.OleDb
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.IO.File
Imports CustomClass
Imports CustomClass.FuncCustomClass
Imports CustomClass.FuncDefault
Imports CustomClass.FncReport
Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Every position on the sheet is absolute, counted from row 1 and column 1. wsOrder = 1
    ''' selects the resident layout and every other value selects the non-resident and
    ''' fringe-benefit layout. That choice sets the procedure, the titles, the column widths, the
    ''' footer text and the kind of summary.
    ''' </summary>
    Public Sub EXP_RPT_TOS(ByVal WS As ExcelWorksheet, ByVal wsOrder As Integer)
        '*************Define parameters**************
        Dim ExportDataSet As DataSet = GetProcedure(If(wsOrder = 1, "DORVOLIO_PRO_REP_RPT_M007D004_M1", "DORVOLIO_PRO_REP_RPT_M007D004_M2"), RPT_PARAM)
        ' The header set and the rate set below are indexed with the same TableIndex as the data
        ' set. Each must therefore hold at least as many tables as the data procedure returns, and
        ' only their first row is ever read.
        Dim dtSysHead As DataSet = GetProcedure("DORVOLIO_PRO_REP_SYS_HEADER")
        ' The rate is the first column of the first row of the matching table. When that table has
        ' no rows the code uses 1 instead, so amounts divided by the rate stay unchanged.
        Dim dtRate As DataSet = GetProcedure("TAX_EXCHANG_RATE")

        '*************Column Titles**************
        Dim Row8Values As String() = {"No.", "Name of Employee", "Nationality", "Function", "Salary to be Paid / Fringe Benefit", "", "Tax Rate 20%", "Tax on Salary", "S or F", "PV / BV No.", "Remarks"}
        ' The title arrays are indexed by column ordinal, so their order must match the
        ' procedure's column order. The non-resident pair has 11 entries and the resident pair 12,
        ' and a result with more columns than its pair raises an index error. An empty entry
        ' leaves the second cell of the USD/KHR pair blank, and that pair is merged later.
        Dim Row7Values As String() = {"ល.រ.", "ឈ្មោះនិយោជិក", "សញ្ជាតិ", "មុខងារ", "ប្រាក់បៀវត្សត្រូវបើក / អត្ថប្រយោជន៍បន្ថែម", "", "អត្រាពន្ធ ២០%", "ពន្ធលើប្រាក់បៀវត្ស", "", "លេខយោងប័ណ្ណ", "កំណត់សំគាល់"}
        ' Entries 4 and 5 both read Gross Salary because they sit over the USD and KHR columns,
        ' which are merged into one title. This same English array also supplies the resident
        ' summary header labels by ordinal.
        Dim Row8AltValues As String() = {"No.", "Name of Employee", "Nationality", "Function", "Gross Salary", "Gross Salary", "Spouse", "Children", "Allowance", "Salary Tax Calculation Base", "Tax Rate", "Tax on Salary"}
        ' Khmer counterpart of the resident titles; it goes in row 7, above the English row 8.
        Dim Row7AltValues As String() = {"ល.រ.", "ឈ្មោះនិយោជិក", "សញ្ជាតិ", "មុខងារ", "ប្រាក់បៀវត្សត្រូវបើក", "", "សហព័ទ្ធ", "កូនក្នុងបន្ទុក", "ទឹកប្រាក់កាត់បន្ថយ", "មូលដ្ឋានគិតពន្ធ", "អត្រាពន្ធ", "ពន្ធលើប្រាក់បៀវត្ស"}

        '*************Loop Table For Fill Data************
        For TableIndex As Integer = 0 To ExportDataSet.Tables.Count - 1
            ' intCol is reused as the loop variable of the summary loops further down; Nothing
            ' gives it the value 0.
            Dim intCol As Integer = Nothing
            '***********Print Column Header*************
            ExportDataSet.Tables(TableIndex).Columns.Cast(Of DataColumn)().ToList().ForEach(Sub(col)
                                                                                                ' Row 7 receives the Khmer title and row 8 the
                                                                                                ' English one for each column. The arrays whose
                                                                                                ' names end in Alt belong to wsOrder = 1.
                                                                                                WS.Cells(7, col.Ordinal + 1).Value = If(wsOrder = 1, Row7AltValues(col.Ordinal), Row7Values(col.Ordinal))
                                                                                                WS.Cells(8, col.Ordinal + 1).Value = If(wsOrder = 1, Row8AltValues(col.Ordinal), Row8Values(col.Ordinal))
                                                                                            End Sub)
            Dim TotalRecords As Integer = ExportDataSet.Tables(TableIndex).Rows.Count
            ' CurrentRecord starts on row 9, which holds the currency subtitles, and is
            ' incremented before each write, so the first employee lands on row 10. After the loop
            ' it holds the last data row. For an empty table it stays 9, which puts the total row
            ' on row 10.
            Dim CurrentRecord As Integer = 9
            '***********Set Paper Size*************
            With WS
                ' EPPlus margins are measured in inches. The page is centred horizontally and
                ' prints on A4 in landscape at 71 percent scale, which keeps the eleven or twelve
                ' columns on one page width.
                With .PrinterSettings
                    .BottomMargin = 0.5
                    .TopMargin = 0.5
                    .LeftMargin = 0.3
                    .RightMargin = 0.25
                    .HeaderMargin = 0.11
                    .FooterMargin = 0.15
                    .HorizontalCentered = True
                    '******* Set paper to A4 *********
                    .PaperSize = ePaperSize.A4
                    ' Set Scale 
                    .Scale = 71
                    '************Set Orientation Landscape***********
                    .Orientation = eOrientation.Landscape
                End With
                With .Cells
                    ' AutoFitColumns runs now, while only the titles are on the sheet. The fixed
                    ' widths set further down replace its result for the first ten columns, and
                    ' for column 11 on the resident sheet.
                    .AutoFitColumns()
                    ' Font, centring, wrapping and justify alignment are applied to the whole
                    ' sheet first. Later range styles override them for the title band, the totals
                    ' and the right-aligned amounts.
                    .Style.Font.Size = 9
                    .Style.Font.Name = "Khmer OS"
                    .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    .Style.WrapText = True
                    .Style.VerticalAlignment = ExcelVerticalAlignment.Justify
                End With
                '***********Set HeaderFooter *************
                With .HeaderFooter
                    ' &P and &N are Excel footer codes for the current page number and the total
                    ' page count. Even and odd pages get the same text, so every printed page
                    ' carries it.
                    .EvenFooter.CenteredText = "Page &P of &N"
                    .OddFooter.CenteredText = "Page &P of &N"
                    ' The right-hand footer names the population on the sheet, so the two printed
                    ' layouts can be told apart.
                    If wsOrder = 1 Then
                        .EvenFooter.RightAlignedText = "Salary Resident"
                        .OddFooter.RightAlignedText = "Salary Resident"
                    Else
                        .EvenFooter.RightAlignedText = "Non-Resident & FBT"
                        .OddFooter.RightAlignedText = "Non-Resident & FBT"
                    End If
                End With
                '***********Set Column Width*************
                .Column(1).Width = 8
                .Column(2).Width = 21
                .Column(3).Width = 12
                .Column(4).Width = 20
                .Column(5).Width = 18
                .Column(6).Width = 18
                ' Columns 7 to 10 hold different fields on the two layouts, so they get separate
                ' widths. On the resident sheet they are Spouse, Children, Allowance and
                ' calculation base. On the other sheet they are tax rate, tax, S or F and the
                ' voucher number.
                .Column(7).Width = If(wsOrder = 1, 12, 17)
                .Column(8).Width = If(wsOrder = 1, 14, 17)
                .Column(9).Width = If(wsOrder = 1, 18, 8)
                .Column(10).Width = If(wsOrder = 1, 23, 16)
                ' Only the resident layout sets column 11; the other columns keep whatever width
                ' they had after the auto-fit.
                If wsOrder = 1 Then
                    .Column(11).Width = 12
                End If
                ' Rows 7 to 9 form the title band. They get a fixed height of 27 and centred
                ' vertical alignment, which replaces the sheet-wide justify setting for those
                ' rows.
                .Row(7).Height = 27
                .Row(8).Height = 27
                .Row(9).Height = 27
                .Row(7).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                .Row(8).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                .Row(9).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                '***********Print Report Header*************
                If dtSysHead.Tables(TableIndex).Rows.Count > 0 Then
                    ' Each title row is merged across as many columns as the data table has, so
                    ' its width follows the procedure's result.
                    With .Cells(1, 1, 1, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        ' The first two title lines come from the second and third columns
                        ' (indexes 1 and 2) of the header row.
                        .Value = dtSysHead.Tables(TableIndex).Rows(0)(1)
                        .Style.Font.Size = 10
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(2, 1, 2, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = dtSysHead.Tables(TableIndex).Rows(0)(2)
                        .Style.Font.Size = 10
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(3, 1, 3, ExportDataSet.Tables(TableIndex).Columns.Count) '***** Year
                        .Merge = True
                        .Style.Font.Size = 10
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        ' The year line is the result of Display_Year_KH applied to element 11 of
                        ' RPT_PARAM. CDate throws if that element cannot be converted to a date,
                        ' which stops the export.
                        .Value = Display_Year_KH(CDate(RPT_PARAM(11)))
                    End With
                    With .Cells(4, 1, 4, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        ' The Khmer report title differs per layout; row 5 carries the English
                        ' title for the same layout.
                        .Value = If(wsOrder = 1, "តារាងលំអិតអំពីពន្ធលើប្រាក់បៀវត្សចំពោះនិយោជិកនិវាសនជន", "តារាងលំអិតអំពីពន្ធលើប្រាក់បៀវត្សចំពោះនិយោជិកអនិវាសនជននិងពន្ធលើប្រាក់បៀវត្សចំពោះអត្ថប្រយោជន៍បន្ថែម")
                        .Style.Font.Size = 10
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        .Style.Font.UnderLine = True
                        .Style.Font.Bold = True
                    End With
                    With .Cells(5, 1, 5, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = If(wsOrder = 1, "Details on the Tax on Salary on Resident Employees:", "Details on the Tax on Salary on Non-Resident Enployees and Tax on Salary on Fringe Benefit:")
                        .Style.Font.Size = 10
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        .Style.Font.UnderLine = True
                        .Style.Font.Bold = True
                    End With
                    ' The rate caption is merged over the fixed columns 7 to 9 of row 6, whatever
                    ' the column count. The rate value itself goes in the last data column of the
                    ' same row.
                    With .Cells(6, 7, 6, 9)
                        .Merge = True
                        .Value = "អត្រាប្តូរប្រាក់ (Conversion rate) :"
                    End With
                    '***** Sriel
                    With .Cells(6, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        ' The value is shown as read from the rate table, unformatted, and falls
                        ' back to 1 when that table has no rows.
                        .Value = If(dtRate.Tables(TableIndex).Rows.Count > 0, dtRate.Tables(TableIndex).Rows(0)(0), 1)
                    End With
                End If
                '********Set Border down for merge column 'USD KHR Tile'**********
                For intX As Integer = 0 To ExportDataSet.Tables(TableIndex).Columns.Count - 1
                    ' Each column's two title cells get their own box. After the USD and KHR
                    ' titles are merged, the other columns still show separate outlines.
                    .Cells(7, intX + 1, 8, intX + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                Next
                ''********Marging column 'USD KHR Tile'**********
                .Cells(7, ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1, 7, ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1).Merge = True
                .Cells(8, ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1, 8, ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1).Merge = True
                ''********Print Sub Title USD KHR*************
                With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1)
                    .Value = "USD"
                    .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    .Style.Font.Bold = True
                End With
                With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1)
                    .Value = "KHR"
                    .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    .Style.Font.Bold = True
                End With
                With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                    .Value = "KHR"
                    .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    .Style.Font.Bold = True
                End With
            End With
            '******* Print Table Data *************
            If ExportDataSet.Tables(TableIndex).Rows.Count > 0 Then
                ' BeginInvoke queues the status update to the thread that owns the form and does
                ' not wait for it, so the worksheet loop carries on at once. The forced garbage
                ' collection runs inside that queued call.
                BeginInvoke(New UiCallback(Sub()
                                               Call EXCUTE_SERVER_BY_TIME("Start Generate Table ", lblMsgEnd)
                                               Call GC.Collect()
                                           End Sub))
                For Each CurrentRow As DataRow In ExportDataSet.Tables(TableIndex).Rows
                    ' One status message is queued per employee and shows that row's
                    ' Name_Of_Employee value.
                    BeginInvoke(New UiCallback(Sub()
                                                   Call EXCUTE_SERVER_BY_TIME("Export excel detail " & CurrentRow("Name_Of_Employee") & "... ", lblMsgEnd)
                                                   Call GC.Collect()
                                               End Sub))
                    ' Incrementing before the write keeps row 9 free for the currency subtitles.
                    CurrentRecord += 1
                    ExportDataSet.Tables(TableIndex).Columns.Cast(Of DataColumn)().ToList().ForEach(Sub(col)
                                                                                                        ' Every column is copied by ordinal, as the DataRow
                                                                                                        ' holds it, and no number format is set on the
                                                                                                        ' cells.
                                                                                                        WS.Cells(CurrentRecord, col.Ordinal + 1).Value = CurrentRow(col.Ordinal)
                                                                                                    End Sub)
                    ' Thread.Sleep(1) gives up the thread briefly after every row, so the export
                    ' takes at least one millisecond per employee.
                    Thread.Sleep(1)
                Next
                With WS
                    ' Column 1 of the total row holds the number of employees. With 3 rows, data
                    ' fills rows 10 to 12, CurrentRecord is 12, and the count 3 goes in row 13.
                    .Cells(CurrentRecord + 1, 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable().Count()
                    .Cells(CurrentRecord + 1, 1).Style.Font.Bold = True
                    '********Set BG Global amount*************
                    With .Cells(7, 1, 9, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(251, 228, 213))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(CurrentRecord + 1, 1, CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    '********Set Total amount*************
                    With .Cells(CurrentRecord + 1, 2, CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function") + 1)
                        ' The Total label spans from column 2 through the Function column,
                        ' covering name, nationality and function, and leaves column 1 for the
                        ' count.
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Value = "Total         "
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With
                    With .Cells(CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1)
                        ' Each amount total sums the whole column with CDbl. A DBNull or
                        ' non-numeric value in any row makes the conversion throw and stops the
                        ' export.
                        .Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(R) CDbl(R("USD")))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    End With
                    With .Cells(CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1)
                        .Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(R) CDbl(R("KHR")))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    End With
                    With .Cells(CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                        .Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(R) CDbl(R("Tax_On_Salary")))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    End With
                    ' On the resident layout this branch adds currency subtitles for Allowance and
                    ' the calculation base, totals for Spouse, Children, Allowance and base, and a
                    ' bracket summary. The other layout gets a Remarks subtitle and an S/F summary
                    ' instead.
                    If wsOrder = 1 Then
                        With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Allowance") + 1)
                            .Value = "KHR"
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                        End With
                        With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Salary_Tax_Calculation_Base") + 1)
                            .Value = "KHR"
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                        End With
                        With .Cells(CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Spouse") + 1)
                            ' Spouse and Children are summed as integers with CInt, while the
                            ' money columns are summed as Double.
                            .Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(R) CInt(R("Spouse")))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With
                        With .Cells(CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Children") + 1)
                            .Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(R) CInt(R("Children")))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With
                        With .Cells(CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Allowance") + 1)
                            .Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(R) CDbl(R("Allowance")))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With
                        With .Cells(CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Salary_Tax_Calculation_Base") + 1)
                            .Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(R) CDbl(R("Salary_Tax_Calculation_Base")))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With
                        ' The summary title sits two rows below the total row, leaving one blank
                        ' row. It spans from Nationality's sheet column (ordinal + 1) to the last
                        ' column.
                        With .Cells(CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") + 1, CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.Count)
                            .Merge = True
                            .Value = "Summary"
                            .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                            .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        End With
                        ' This height is replaced by 40 when the summary header row is styled
                        ' after the layout branch.
                        .Row(CurrentRecord + 4).Height = 27
                        ' Here intCol is a 0-based ordinal, so cells are written at intCol + 1.
                        ' The loop covers every column from Nationality to the end and visits each
                        ' column once per bracket code from 1 to 6.
                        For intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") To ExportDataSet.Tables(TableIndex).Columns.Count - 1
                            Dim TaxRateCode As Integer = Nothing
                            ' Codes 1 to 5 each produce one row at CurrentRecord + 5 + code, and
                            ' code 6 is the grand-total row. With CurrentRecord 12, the header is
                            ' on row 16, the currency labels on 17, the brackets on 18 to 22 and
                            ' the total on 23.
                            For TaxRateCode = 1 To 6
                                ' Each Case compares intCol with a column position looked up by
                                ' name at run time, so the summary follows the data table's actual
                                ' column order.
                                Select Case intCol
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality")
                                        ' The header label is rewritten on each of the six passes
                                        ' with the same text; only the count under it depends on
                                        ' the code.
                                        .Cells(CurrentRecord + 4, intCol + 1).Value = "No. of Staff"
                                        If TaxRateCode = 6 Then ''Colum total no if staff
                                            ' The total counts rows whose bracket (Function) is 0
                                            ' to 5, every employee of the sheet.
                                            .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Count(Function(F) CInt(F("Function")) = CInt(0) Or F("Function") = 1 Or F("Function") = 2 Or F("Function") = 3 Or F("Function") = 4 Or F("Function") = 5)
                                        Else
                                            ' A bracket row counts employees whose Function code
                                            ' equals the bracket and whose KHR, rounded to 2
                                            ' decimals, is above 1.9. A row with KHR 0 is left out
                                            ' and one with KHR 2 is counted. The total row applies
                                            ' no KHR test, so it can exceed the sum of the bracket
                                            ' counts.
                                            .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Count(Function(F) Math.Round(CDbl(F("KHR")), 2) > 1.9) ''Value
                                        End If
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function")
                                        .Cells(CurrentRecord + 4, intCol + 1).Value = "Rate"
                                        ' Codes 1 to 5 are labelled 0%, 5%, 10%, 15% and 20%, and
                                        ' the total row's rate cell is left blank.
                                        .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
                                    Case Else
                                        ' All remaining columns take their summary header from the
                                        ' resident English titles at the same ordinal.
                                        .Cells(CurrentRecord + 4, intCol + 1).Value = Row8AltValues(intCol)
                                        If intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Spouse") Then
                                            ' Spouse and Children show no currency on the label
                                            ' row under the header.
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = ""
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("Spouse")))
                                            Else
                                                ' A bracket row sums only the rows whose Function
                                                ' code matches, while the total row sums every row
                                                ' regardless of code.
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("Spouse")))
                                            End If
                                        ElseIf intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Children") Then
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = ""
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("Children")))
                                            Else
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("Children")))
                                            End If
                                        ElseIf intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") Then
                                            ' The USD column's label row reads USD in bold, and
                                            ' its sums use the raw values with no rounding.
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = "USD"
                                            .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("USD")))
                                            Else
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("USD")))
                                            End If
                                        ElseIf intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") Then
                                            ' The KHR, Allowance, calculation-base and tax columns
                                            ' are labelled KHR; each sums by bracket and then in
                                            ' total, in the same way as the columns above.
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                            .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("KHR")))
                                            Else
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("KHR")))
                                            End If
                                        ElseIf intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Allowance") Then
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                            .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("Allowance")))
                                            Else
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("Allowance")))
                                            End If
                                        ElseIf intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Salary_Tax_Calculation_Base") Then
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                            .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("Salary_Tax_Calculation_Base")))
                                            Else
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("Salary_Tax_Calculation_Base")))
                                            End If
                                        ElseIf intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_Rate") Then
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = "USD"
                                            .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                ' The Tax_Rate sums are divided by the exchange
                                                ' rate, which is 1 when the rate table is empty, and
                                                ' labelled USD. A sum of 400000 with a rate of 4000
                                                ' shows 100.
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("Tax_Rate"))) / If(dtRate.Tables(TableIndex).Rows.Count > 0, dtRate.Tables(TableIndex).Rows(0)(0), 1)
                                            Else
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("Tax_Rate"))) / If(dtRate.Tables(TableIndex).Rows.Count > 0, dtRate.Tables(TableIndex).Rows(0)(0), 1)
                                            End If
                                        ElseIf intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") Then
                                            .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                            .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            If TaxRateCode = 6 Then ''Colum total no if staff
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) CDbl(F("Tax_On_Salary")))
                                            Else
                                                .Cells(CurrentRecord + 5 + TaxRateCode, intCol + 1).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(Function(F) CInt(F("Function")) = TaxRateCode).Sum(Function(F) CDbl(F("Tax_On_Salary")))
                                            End If
                                        End If
                                End Select
                                ' On the total pass the whole total row, from Nationality through
                                ' Tax_On_Salary, is shaded grey with bold blue text. This repeats
                                ' for every column visited and gives the same result each time.
                                If TaxRateCode = 6 Then
                                    With .Cells(CurrentRecord + 5 + TaxRateCode, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") + 1, CurrentRecord + 5 + TaxRateCode, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                                        .Style.Font.Color.SetColor(Color.Blue)
                                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                                        .Style.Font.Bold = True
                                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                                    End With
                                End If
                                ' Each header cell of the summary is bolded and boxed on its own.
                                .Cells(CurrentRecord + 4, intCol + 1).Style.Font.Bold = True
                                .Cells(CurrentRecord + 4, intCol + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            Next
                        Next
                        ' IndexOf("Function") without + 1 gives Nationality's sheet column,
                        ' because Function follows Nationality in the title arrays. The box
                        ' therefore encloses the header, the currency row and the six bracket rows
                        ' (CurrentRecord + 4 to + 11), from Nationality to the last column.
                        .Cells(CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function"), CurrentRecord + 11, ExportDataSet.Tables(TableIndex).Columns.Count).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    Else
                        ' On the non-resident layout, the Remarks column's subtitle names the
                        ' fringe-benefit type.
                        With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Remarks") + 1)
                            .Value = "Type of Fringe Benefit"
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        End With
                        ' The summary title spans from Name_Of_Employee's sheet column to
                        ' Tax_On_Salary's sheet column.
                        With .Cells(CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1, CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                            .Merge = True
                            .Value = "Summary"
                            .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                            .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        End With
                        ' Here intCol already includes the + 1, so it is a 1-based sheet column
                        ' and cells are written at intCol itself. The loop runs from the
                        ' employee-name column to the tax column.
                        For intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1 To ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1
                            Dim StatusCode As Integer = Nothing
                            ' Code 0 is the header row, 1 the currency row, 2 Salary, 3 Fringe
                            ' Benefit and 4 the total, each at CurrentRecord + 4 + code. With
                            ' CurrentRecord 12 these are rows 16 to 20.
                            For StatusCode = 0 To 4
                                ' A new FringeBenefitState is created for each code, so
                                ' MatchesStatus1, passed as the Where predicate, filters with this
                                ' pass's StatusCode.
                                Dim Fringe As New ExcelExportContext.FringeBenefitState With {.StatusCode = StatusCode}
                                Select Case intCol
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1
                                        Select Case StatusCode
                                            Case 0
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "No. of Staff"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ""
                                            Case 4
                                                ' The staff total counts employees whose TOTAL_USD
                                                ' (rounded to 2 decimals) or TOTAL_KHR (rounded to 3
                                                ' decimals) is above 1.9. VB's Or evaluates both
                                                ' conversions for every row, so both columns must be
                                                ' numeric.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Count(Function(F) Math.Round(CDbl(F("TOTAL_USD")), 2) > 1.9 Or Math.Round(CDbl(F("TOTAL_KHR")), 3) > 1.9)
                                            Case Else
                                                ' The staff rows count entries whose S or F code is
                                                ' that of the row (S on Salary, F on Fringe Benefit)
                                                ' and whose KHR rounds above 1.9.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(AddressOf Fringe.MatchesStatus1).Count(Function(F) Math.Round(CDbl(F("KHR")), 2) > 1.9) ''Value
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") + 1
                                        Select Case StatusCode
                                            Case 0
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "Remarks"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ""
                                            Case 4
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "Total"
                                            Case Else
                                                ' Rows 2 and 3 are labelled Salary and Fringe
                                                ' Benefit, matching the S and F written in the next
                                                ' column.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = If(StatusCode = 2, "Salary", "Fringe Benefit")
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function") + 1
                                        Select Case StatusCode
                                            Case 0, 1, 4
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ""
                                            Case Else
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = If(StatusCode = 2, "S", "F")
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1
                                        Select Case StatusCode
                                            Case 0
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "Salary / Fringe Benefit"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "USD"
                                            Case 4
                                                ' The total row sums the TOTAL_USD column, each
                                                ' value rounded to 2 decimals, rather than adding
                                                ' the Salary and Fringe Benefit rows above it.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) Math.Round(CDbl(F("TOTAL_USD")), 2))
                                            Case Else
                                                ' The status rows round each USD value to 2 decimals
                                                ' before adding.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(AddressOf Fringe.MatchesStatus1).Sum(Function(F) Math.Round(CDbl(F("USD")), 2))
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1
                                        Select Case StatusCode
                                            Case 1
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "KHR"
                                            Case 4
                                                ' The KHR total rounds each TOTAL_KHR to one
                                                ' decimal, while the status rows sum KHR unrounded.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) Math.Round(CDbl(F("TOTAL_KHR")), 1))
                                            Case Else
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(AddressOf Fringe.MatchesStatus1).Sum(Function(F) CDbl(F("KHR")))
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_Rate") + 1
                                        Select Case StatusCode
                                            Case 0
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "Salary Tax / Fringe Benefit Tax"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "USD"
                                            Case 4
                                                ' The tax total takes TOTAL_TAX_USD rounded to 2
                                                ' decimals and divides it by the same rate that
                                                ' divides the status rows.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) Math.Round(CDbl(F("TOTAL_TAX_USD")), 2)) / If(dtRate.Tables(TableIndex).Rows.Count > 0, dtRate.Tables(TableIndex).Rows(0)(0), 1)
                                            Case Else
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(AddressOf Fringe.MatchesStatus1).Sum(Function(F) CDbl(F("Tax_Rate"))) / If(dtRate.Tables(TableIndex).Rows.Count > 0, dtRate.Tables(TableIndex).Rows(0)(0), 1)
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1
                                        Select Case StatusCode
                                            Case 1
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = "KHR"
                                            Case 4
                                                ' The tax total sums TOTAL_TAX_KHR rounded to one
                                                ' decimal; the status rows sum Tax_On_Salary
                                                ' unrounded.
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Sum(Function(F) Math.Round(CDbl(F("TOTAL_TAX_KHR")), 1))
                                            Case Else
                                                .Cells(CurrentRecord + 4 + StatusCode, intCol).Value = ExportDataSet.Tables(TableIndex).AsEnumerable.Where(AddressOf Fringe.MatchesStatus1).Sum(Function(F) CDbl(F("Tax_On_Salary")))
                                        End Select
                                End Select
                                ' On the total pass the row from the name column to the tax column
                                ' is shaded grey with bold blue centred text.
                                If StatusCode = 4 Then
                                    With .Cells(CurrentRecord + 4 + StatusCode, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1, CurrentRecord + 4 + StatusCode, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                                        .Style.Font.Color.SetColor(Color.Blue)
                                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                                        .Style.Font.Bold = True
                                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                                    End With
                                End If
                                ' Both the header row and the currency row are bolded in every
                                ' summary column.
                                .Cells(CurrentRecord + 4, intCol).Style.Font.Bold = True
                                .Cells(CurrentRecord + 5, intCol).Style.Font.Bold = True
                                .Cells(CurrentRecord + 4, intCol).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            Next
                        Next
                        ' The Tax_Rate and Tax_On_Salary header cells are merged, so one tax
                        ' caption spans the USD and KHR tax columns.
                        .Cells(CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_Rate") + 1, CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1).Merge = True
                        ' A single box encloses the currency, Salary, Fringe Benefit and total
                        ' rows (CurrentRecord + 5 to + 8).
                        .Cells(CurrentRecord + 5, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1, CurrentRecord + 8, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End If
                    ' This runs for both layouts: the summary header row becomes 40 high and
                    ' centred, and its USD and KHR cells are merged into one caption.
                    .Row(CurrentRecord + 4).Height = 40
                    .Row(CurrentRecord + 4).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                    .Cells(CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1, CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1).Merge = True
                End With
            Else
                '***** Dont have Global amount
                With WS
                    '********Set BG Global amount*************
                    With .Cells(7, 1, 9, ExportDataSet.Tables(TableIndex).Columns.Count)
                        ' With no rows, CurrentRecord is still 9, so the empty total row lands on
                        ' row 10 and the summary title on row 12. The band and total-row styling
                        ' match the filled case, but no count or sums are written.
                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(251, 228, 213))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(CurrentRecord + 1, 1, CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.Count)
                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    '********Set Total amount*************
                    With .Cells(CurrentRecord + 1, 2, CurrentRecord + 1, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function") + 1)
                        ' The Total label is written even though no amounts follow it.
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Value = "Total         "
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With
                    ' The empty resident layout draws the same six bracket rows with their rate
                    ' labels, but with no counts or sums.
                    If wsOrder = 1 Then
                        With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Allowance") + 1)
                            .Value = "KHR"
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                        End With
                        With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Salary_Tax_Calculation_Base") + 1)
                            .Value = "KHR"
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                        End With
                        With .Cells(CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") + 1, CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.Count)
                            .Merge = True
                            .Value = "Summary"
                            .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                            .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        End With
                        .Row(CurrentRecord + 4).Height = 27
                        ' This is the same ordinal loop as the filled layout. intSub_row takes the
                        ' place of TaxRateCode, and only labels are written.
                        For intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") To ExportDataSet.Tables(TableIndex).Columns.Count - 1
                            Dim intSub_row As Integer = Nothing
                            For intSub_row = 1 To 6
                                Select Case intCol
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality")
                                        .Cells(CurrentRecord + 4, intCol + 1).Value = "No. of Staff"
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function")
                                        .Cells(CurrentRecord + 4, intCol + 1).Value = "Rate"
                                        ' These are the same rate labels as the filled layout,
                                        ' written out case by case; sub-row 6, the total row,
                                        ' stays blank.
                                        Select Case intSub_row
                                            Case 1
                                                .Cells(CurrentRecord + 5 + intSub_row, intCol + 1).Value = "0%"
                                            Case 2
                                                .Cells(CurrentRecord + 5 + intSub_row, intCol + 1).Value = "5%"
                                            Case 3
                                                .Cells(CurrentRecord + 5 + intSub_row, intCol + 1).Value = "10%"
                                            Case 4
                                                .Cells(CurrentRecord + 5 + intSub_row, intCol + 1).Value = "15%"
                                            Case 5
                                                .Cells(CurrentRecord + 5 + intSub_row, intCol + 1).Value = "20%"
                                            Case Else
                                                .Cells(CurrentRecord + 5 + intSub_row, intCol + 1).Value = ""
                                        End Select
                                    Case Else
                                        ' Headers again come from the resident English titles at
                                        ' the same ordinal; the nested Select Case only sets the
                                        ' currency label row.
                                        .Cells(CurrentRecord + 4, intCol + 1).Value = Row8AltValues(intCol)
                                        Select Case intCol
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Spouse")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = ""
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Children")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = ""
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = "USD"
                                                .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                                .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Allowance")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                                .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Salary_Tax_Calculation_Base")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                                .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_Rate")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = "USD"
                                                .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                            Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary")
                                                .Cells(CurrentRecord + 5, intCol + 1).Value = "KHR"
                                                .Cells(CurrentRecord + 5, intCol + 1).Style.Font.Bold = True
                                        End Select
                                End Select
                                ' The empty total row still gets the grey fill, blue bold text and
                                ' border, so the blank frame looks the same as a filled one.
                                If intSub_row = 6 Then
                                    With .Cells(CurrentRecord + 5 + intSub_row, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") + 1, CurrentRecord + 5 + intSub_row, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                                        .Style.Font.Color.SetColor(Color.Blue)
                                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                                        .Style.Font.Bold = True
                                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                                    End With
                                End If
                                .Cells(CurrentRecord + 4, intCol + 1).Style.Font.Bold = True
                                .Cells(CurrentRecord + 4, intCol + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            Next
                        Next
                        ' This box covers the same range as in the filled layout: Nationality's
                        ' sheet column to the last column, rows CurrentRecord + 4 to + 11.
                        .Cells(CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function"), CurrentRecord + 11, ExportDataSet.Tables(TableIndex).Columns.Count).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    Else
                        ' The empty non-resident layout keeps the Remarks subtitle and the summary
                        ' title, in the same positions as the filled case.
                        With .Cells(9, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Remarks") + 1)
                            .Value = "Type of Fringe Benefit"
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        End With
                        With .Cells(CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1, CurrentRecord + 3, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                            .Merge = True
                            .Value = "Summary"
                            .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                            .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                            .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            .Style.Font.Bold = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        End With
                        ' This is the same sheet-column loop as the filled non-resident summary,
                        ' but it writes only the header, currency and status labels. The total row
                        ' receives a Total caption and no figures.
                        For intCol = ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1 To ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1
                            Dim intSub_row As Integer = Nothing
                            For intSub_row = 0 To 4
                                Select Case intCol
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1
                                        Select Case intSub_row
                                            Case 0
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "No. of Staff"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = ""
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Nationality") + 1
                                        Select Case intSub_row
                                            Case 0
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "Remarks"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = ""
                                            Case 4
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "Total"
                                            Case Else
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = If(intSub_row = 2, "Salary", "Fringe Benefit")
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Function") + 1
                                        Select Case intSub_row
                                            Case 0, 1, 4
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = ""
                                            Case Else
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = If(intSub_row = 2, "S", "F")
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1
                                        Select Case intSub_row
                                            Case 0
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "Salary / Fringe Benefit"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "USD"
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1
                                        Select Case intSub_row
                                            Case 1
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "KHR"
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_Rate") + 1
                                        Select Case intSub_row
                                            Case 0
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "Salary Tax / Fringe Benefit Tax"
                                            Case 1
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "USD"
                                        End Select
                                    Case ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1
                                        Select Case intSub_row
                                            Case 1
                                                .Cells(CurrentRecord + 4 + intSub_row, intCol).Value = "KHR"
                                        End Select
                                End Select
                                ' Sub-row 4 is the total row and receives the same grey, blue and
                                ' bold styling as in the filled layout.
                                If intSub_row = 4 Then
                                    With .Cells(CurrentRecord + 4 + intSub_row, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1, CurrentRecord + 4 + intSub_row, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1)
                                        .Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                                        .Style.Font.Color.SetColor(Color.Blue)
                                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                                        .Style.Font.Bold = True
                                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                                    End With
                                End If
                                .Cells(CurrentRecord + 4, intCol).Style.Font.Bold = True
                                .Cells(CurrentRecord + 5, intCol).Style.Font.Bold = True
                                .Cells(CurrentRecord + 4, intCol).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                            Next
                        Next
                        ' The tax header cells are merged and the lower rows boxed, exactly as in
                        ' the filled non-resident summary.
                        .Cells(CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_Rate") + 1, CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1).Merge = True
                        .Cells(CurrentRecord + 5, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Name_Of_Employee") + 1, CurrentRecord + 8, ExportDataSet.Tables(TableIndex).Columns.IndexOf("Tax_On_Salary") + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End If
                    ' As in the filled case, the summary header row becomes 40 high and centred,
                    ' and its USD and KHR cells are merged.
                    .Row(CurrentRecord + 4).Height = 40
                    .Row(CurrentRecord + 4).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                    .Cells(CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("USD") + 1, CurrentRecord + 4, ExportDataSet.Tables(TableIndex).Columns.IndexOf("KHR") + 1).Merge = True
                End With
            End If
        Next
    End Sub

End Class
