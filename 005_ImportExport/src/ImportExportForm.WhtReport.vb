' Fills one Excel worksheet through EPPlus with a withholding-tax register, using the resident
' layout when wsOrder is 1 and the non-resident layout for any other value. EXP_RPT_WHT is the
' only routine here. It calls three stored procedures, for the detail rows, a two-line header and
' an exchange rate, and reads them all at the same table index. For each detail table it writes
' print settings, a title block, two caption rows, the data rows, a totals row and a per-category
' summary, in that order. Progress calls go through BeginInvoke, which queues them on the form's
' UI thread rather than running them inline. Every position below the data is measured from
' RowIndex, which ends at 8 plus the number of detail rows.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Table
Imports OfficeOpenXml.FormulaParsing.Excel.Functions.Math
Imports System.Threading

Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Writes straight into WS and returns nothing. wsOrder picks the procedure, footer, title,
    ''' category captions and rates. RPT_PARAM is passed to the detail procedure, and its element 11
    ''' feeds the year line.
    ''' </summary>
    Public Sub EXP_RPT_WHT(ByVal WS As ExcelWorksheet, ByVal wsOrder As Integer)
        ' The detail procedure gets the shared RPT_PARAM array. Each table in the returned DataSet
        ' is laid out from row 1 of the same sheet.
        Dim Dataset = GetProcedure(If(wsOrder = 1, "DORVOLIO_PRO_REP_RPT_M007D003_M1", "DORVOLIO_PRO_REP_RPT_M007D003_M2"), RPT_PARAM)
        ' The header and exchange-rate DataSets are indexed with the detail loop's TableIndex.
        ' Each must therefore hold at least as many tables as the detail result, or
        ' Tables(TableIndex) throws.
        Dim GetDTS_HISD = GetProcedure("DORVOLIO_PRO_REP_SYS_HEADER")
        ' Only field 0 of the first row of the matching table is read, for the rate cell in row 5.
        Dim GetDTS_EXC = GetProcedure("TAX_EXCHANG_RATE")

        ' English captions for row 7, matched to detail columns only by position: the column at
        ' ordinal k gets entry k. Repeated captions fill both halves of the USD/KHR pairs. With
        ' ten entries, a detail table with more than ten columns runs past the array.
        Dim ValueStrings() As String = {"No.",
                                        "Name of Recepients",
                                        "Type",
                                        "Object of Payment",
                                        "Invoice / Payment Not",
                                        "Amount Before Tax Withheld",
                                        "Amount Before Tax Withheld",
                                        "Tax Rate",
                                        "Withholding Tax",
                                        "Withholding Tax"}

        ' Khmer captions for row 6, aligned by position with ValueStrings. The empty entries fall
        ' in the second cell of each merged amount pair, where the merge leaves only the first
        ' cell showing.
        Dim Headers() As String = {"ល.រ.",
                                   "ឈ្មោះអ្នកទទួលប្រាក់",
                                   "ប្រភេទ",
                                   "កម្មវត្ថុនៃការទទួលប្រាក់",
                                   "លេខវិក្កយបត្រ",
                                   "ទឹកប្រាក់ត្រូវបើកមុនការកាត់ទុក",
                                   "",
                                   "អត្រាពន្ធ",
                                   "ពន្ធកាត់ទុក",
                                   ""}

        ' One pass per detail table. RowIndex is reset to 8 on each pass, so row positions never
        ' carry over from one table to the next.
        For TableIndex As Integer = 0 To Dataset.Tables.Count - 1

            ' Writes both caption rows in one sweep. For the column at ordinal k, sheet column k+1
            ' gets Headers(k) in row 6 and ValueStrings(k) in row 7. IndexOf takes the column
            ' object, so the position comes from the table and not from the caption text.
            Dataset.Tables(TableIndex).Columns.Cast(Of DataColumn).ToList.ForEach(Sub(ColCaption)
                                                                                     WS.Cells(6, Dataset.Tables(TableIndex).Columns.IndexOf(ColCaption) + 1).Value = Headers(Dataset.Tables(TableIndex).Columns.IndexOf(ColCaption))
                                                                                     WS.Cells(7, Dataset.Tables(TableIndex).Columns.IndexOf(ColCaption) + 1).Value = ValueStrings(Dataset.Tables(TableIndex).Columns.IndexOf(ColCaption))
                                                                                 End Sub)
            Dim RecordCount As Integer = Dataset.Tables(TableIndex).Rows.Count
            ' Row 8 holds the currency sub-captions. Data starts at row 9 because the loop
            ' increments RowIndex before writing each row.
            Dim RowIndex = 8
            With WS


                ' Margins are given in inches, as Excel stores them.
                .PrinterSettings.BottomMargin = 0.5
                .PrinterSettings.TopMargin = 0.5
                .PrinterSettings.LeftMargin = 0.3
                .PrinterSettings.RightMargin = 0.25
                .PrinterSettings.HeaderMargin = 0.11
                .PrinterSettings.FooterMargin = 0.15


                ' Prints centred across an A4 landscape page at a fixed zoom.
                .PrinterSettings.HorizontalCentered = True
                .PrinterSettings.PaperSize = ePaperSize.A4

                ' The zoom is a fixed percentage, so changing the column widths below changes how
                ' much of the table fits on each printed page.
                .PrinterSettings.Scale = 71


                .PrinterSettings.Orientation = eOrientation.Landscape

                ' Whole-sheet defaults. Later range styles on rows 1 to 4, row 8, the totals and
                ' the summary override font, weight and alignment wherever they set them.
                With .Cells
                    ' Autofit measures only what is on the sheet at this point, which is the two
                    ' caption rows. The explicit widths below then replace the result for columns
                    ' 1 to 9, and column 10 keeps its autofit width.
                    .AutoFitColumns()
                    .Style.Font.Size = 9
                    .Style.Font.Name = "Khmer OS"
                    .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    .Style.WrapText = True
                    .Style.VerticalAlignment = ExcelVerticalAlignment.Justify
                End With

                ' &P and &N are Excel footer codes for the current page number and the page count.
                ' Even and odd footers get the same text, so it appears whether or not distinct
                ' even-page footers are enabled.
                With .HeaderFooter
                    .EvenFooter.CenteredText = "Page &P of &N"
                    .OddFooter.CenteredText = "Page &P of &N"
                    ' The right-hand footer tells the two sheets apart on paper, using the same
                    ' wsOrder test that chose the procedure.
                    If wsOrder = 1 Then
                        .EvenFooter.RightAlignedText = "WHT Resident Records"
                        .OddFooter.RightAlignedText = "WHT Resident Records"
                    Else
                        .EvenFooter.RightAlignedText = "WHT Non-Resident Records"
                        .OddFooter.RightAlignedText = "WHT Non-Resident Records"
                    End If

                End With

                ' Widths are in Excel character units. Column 4, under the object-of-payment
                ' caption, is the widest.
                .Column(1).Width = 8
                .Column(2).Width = 33
                .Column(3).Width = 9
                .Column(4).Width = 50
                .Column(5).Width = 19
                .Column(6).Width = 17
                .Column(7).Width = 22
                .Column(8).Width = 9
                .Column(9).Width = 14

                ' Rows 1 and 2 are filled only when the header procedure returned a row. They take
                ' fields 1 and 2 of its first row, so field 0 is not shown. With no row, both stay
                ' blank and row 3 onward is still written.
                If GetDTS_HISD.Tables(TableIndex).Rows.Count > 0 Then
                    ' Each title line is merged across the detail table's width, so the span
                    ' follows its column count: cells 1 to 10 for a ten-column table.
                    With .Cells(1, 1, 1, Dataset.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = GetDTS_HISD.Tables(TableIndex).Rows(0)(1)
                        .Style.Font.Size = 10
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                    End With
                    With .Cells(2, 1, 2, Dataset.Tables(TableIndex).Columns.Count)
                        .Merge = True
                        .Value = GetDTS_HISD.Tables(TableIndex).Rows(0)(2)
                        .Style.Font.Size = 10
                        .Style.Font.Name = "Khmer OS Muol Light"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                    End With
                End If

                ' Row 3 shows the text Display_Year_KH returns for RPT_PARAM(11), so the parameter
                ' array needs at least twelve elements.
                With .Cells(3, 1, 3, Dataset.Tables(TableIndex).Columns.Count)
                    .Merge = True
                    With .Style
                        .Font.Size = 10
                        .Font.Name = "Khmer OS Muol Light"
                        .HorizontalAlignment = ExcelHorizontalAlignment.Left
                    End With
                    .Value = Display_Year_KH(RPT_PARAM(11))
                End With

                ' Row 4 is the bilingual title. Its English part names the resident or
                ' non-resident taxpayer class, chosen by the same wsOrder test.
                With .Cells(4, 1, 4, Dataset.Tables(TableIndex).Columns.Count)
                    .Merge = True
                    .Value = If(wsOrder = 1, "តារាងលំអិតអំពីពន្ធកាត់ទុកចំពោះអ្នកជាប់ពន្ធនិវាសនជន Details on the Withholding Tax on Resident Taxpayers", "តារាងលំអិតអំពីពន្ធកាត់ទុកចំពោះអ្នកជាប់ពន្ធអនិវាសនជន Details on the Withholding Tax on Non-Resident Taxpayers")
                    .Style.Font.Size = 10
                    .Style.Font.Name = "Khmer OS Muol Light"
                    .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                    .Style.Font.UnderLine = True
                End With

                ' The rate label spans fixed columns 7 to 9 and is not derived from the table's
                ' columns, so it assumes the ten-column layout used by the widths and row 8.
                With .Cells(5, 7, 5, 9)
                    .Merge = True
                    .Value = "អត្រាប្តូរប្រាក់ (Conversion rate) :"
                End With

                ' Column 10 gets field 0 of the first exchange-rate row, falling back to 1 when
                ' that table is empty. The value is displayed only and enters no total on this
                ' sheet.
                With .Cells(5, 10)
                    .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    .Value = If(GetDTS_EXC.Tables(TableIndex).Rows.Count > 0, GetDTS_EXC.Tables(TableIndex).Rows(0)(0), 1)
                End With

                ' Each caption gets a two-row box over rows 6 and 7. The amount captions are boxed
                ' as two-column blocks (6 to 7 and 9 to 10) to match the merges below.
                With .Cells(6, 1, 7, 1) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With
                With .Cells(6, 2, 7, 2) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With
                With .Cells(6, 3, 7, 3) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With
                With .Cells(6, 4, 7, 4) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With
                With .Cells(6, 5, 7, 5) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With
                With .Cells(6, 6, 7, 7) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With
                With .Cells(6, 8, 7, 8) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With
                With .Cells(6, 9, 7, 10) : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : End With

                ' These merges leave only the left caption visible, which is why the second
                ' caption of each pair is empty in Headers.
                With .Cells(6, 6, 6, 7) : .Merge = True : End With
                With .Cells(7, 6, 7, 7) : .Merge = True : End With

                With .Cells(6, 9, 6, 10) : .Merge = True : End With
                With .Cells(7, 9, 7, 10) : .Merge = True : End With

                ' Row 8 labels the currency halves in fixed columns 6, 7, 9 and 10. These line up
                ' with the data only when the amount fields sit at ordinals 5, 6, 8 and 9.
                With .Cells(8, 6) : .Value = "USD" : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : .Style.Font.Bold = True : End With
                With .Cells(8, 7) : .Value = "KHR" : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : .Style.Font.Bold = True : End With
                With .Cells(8, 9) : .Value = "USD" : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : .Style.Font.Bold = True : End With
                With .Cells(8, 10) : .Value = "KHR" : .Style.Border.BorderAround(ExcelBorderStyle.Thin) : .Style.Font.Bold = True : End With

                ' Counts rows whose first field is neither empty nor null. A null String field
                ' reads as Nothing, which VB compares as equal to an empty string, so such rows
                ' are not counted.
                With .Cells(RowIndex + 1, 1)
                    .Value = Dataset.Tables(TableIndex).AsEnumerable.Count(Function(n) (n.Field(Of String)(0) <> ""))
                    .Style.Font.Bold = True
                End With

                ' Rows 6 to 8 across the table width get a solid fill and one outer box. EPPlus
                ' requires PatternType to be set before a background colour can be applied.
                .Cells(6, 1, 8, Dataset.Tables(TableIndex).Columns.Count).Style.Fill.PatternType = ExcelFillStyle.Solid
                .Cells(6, 1, 8, Dataset.Tables(TableIndex).Columns.Count).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.FromArgb(251, 228, 213))
                .Cells(6, 1, 8, Dataset.Tables(TableIndex).Columns.Count).Style.Border.BorderAround(ExcelBorderStyle.Thin)

            End With

            'Write Table Detail...
            If Dataset.Tables(TableIndex).Rows.Count > 0 Then
                ' WORK_SP receives the row count before any row is written, then one NumProgress
                ' call is queued per row. Because BeginInvoke only queues these, the UI counter
                ' can trail the sheet writes.
                BeginInvoke(New UiCallback(Sub() WORK_SP(Dataset.Tables(TableIndex).Rows.Count)))
                For Each Row As DataRow In Dataset.Tables(TableIndex).Rows
                    BeginInvoke(New UiCallback(Sub() NumProgress()))
                    ' Each data row takes the next sheet row; the totals and summary positions below
                    ' depend on RowIndex ending at 8 + row count.
                    RowIndex += 1
                    ' Every field is written by ordinal to sheet column Ordinal+1, matching the
                    ' caption positions. With only a Case Else, no column is handled differently.
                    ' DBNull fields are written as an empty string.
                    Dataset.Tables(TableIndex).Columns.Cast(Of DataColumn).ToList.ForEach(Sub(ColCaption)
                                                                                             Select Case ColCaption.ColumnName
                                                                                                 Case Else : WS.Cells(RowIndex, ColCaption.Ordinal + 1).Value = If(Row.IsNull(ColCaption), "", Row(ColCaption))
                                                                                             End Select
                                                                                         End Sub)
                    ' Pauses at least one millisecond per row, so N rows take at least N
                    ' milliseconds in this loop.
                    Thread.Sleep(1)
                Next

                With WS
                    ' The totals row is RowIndex+1, directly under the last data row. With 20
                    ' rows, RowIndex ends at 28 and the totals go on row 29.
                    With .Cells(RowIndex + 1, 1, RowIndex + 1, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Fill.PatternType = ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' The Total label merges from column 2 to sheet column IndexOf("USD1").
                    ' Because IndexOf is zero-based, that is the column just left of the USD1
                    ' data. With USD1 at ordinal 5, its data is in column 6 and the label spans
                    ' columns 2 to 5.
                    With .Cells(RowIndex + 1, 2, RowIndex + 1, Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Value = "Total         "
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With
                    ' Each currency total sits under its own data column (IndexOf + 1). Field(Of
                    ' Double) needs these fields to be non-null Double values; a DBNull or another
                    ' stored type makes the sum throw.
                    With .Cells(RowIndex + 1, Dataset.Tables(TableIndex).Columns.IndexOf("USD1") + 1)
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)("USD1"))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    End With
                    With .Cells(RowIndex + 1, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1") + 1)
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)("KHR1"))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    End With
                    ' The USD and KHR field totals use the same placement and the same non-null
                    ' Double requirement as the two above.
                    With .Cells(RowIndex + 1, Dataset.Tables(TableIndex).Columns.IndexOf("USD") + 1)
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)("USD"))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    End With
                    With .Cells(RowIndex + 1, Dataset.Tables(TableIndex).Columns.IndexOf("KHR") + 1)
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)("KHR"))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    End With
                    ' The Summary banner goes two rows below the totals, leaving RowIndex+2 blank.
                    ' Its columns 6 to 10 are fixed and not tied to the table's columns.
                    With .Cells(RowIndex + 3, 6, RowIndex + 3, 10)
                        .Merge = True
                        .Value = "Summary"
                        .Style.Fill.PatternType = ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    End With

                    'Set Table Summary..
                    With .Cells(RowIndex + 4, 1, If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.Count)
                        ' One outer box frames the summary from its two heading rows through its
                        ' Total row: RowIndex+4 to +11 for the five resident categories, or +4 to
                        ' +10 for the four non-resident ones.
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' A second box frames only the two heading rows, setting them apart from the
                    ' category lines.
                    With .Cells(RowIndex + 4, 1, RowIndex + 5, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 4, 1)
                        .Value = "Type"
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    ' Summary headings use IndexOf without the +1 used for data, so each lands one
                    ' column left of the same-named data column. With KHR1 at ordinal 6, Object of
                    ' Payment spans columns 2 to 6.
                    With .Cells(RowIndex + 4, 2, RowIndex + 4, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1"))
                        .Value = "Object of Payment"
                        .Style.Font.Bold = True
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' Tax Base merges IndexOf("KHR1")+1 to IndexOf("Tax_Rate")+1, which is columns
                    ' 7 to 8 with KHR1 at 6 and Tax_Rate at 7.
                    With .Cells(RowIndex + 4, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1") + 1, RowIndex + 4, Dataset.Tables(TableIndex).Columns.IndexOf("Tax_Rate") + 1)
                        .Value = "Tax Base"
                        .Style.Font.Bold = True
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' Second heading row. With ordinals KHR1 6, Tax_Rate 7, USD 8 and KHR 9 in a
                    ' ten-column table, the labels fall at 6 USD, 7 KHR, 8 Rate, 9 USD and 10 KHR.
                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("USD"))
                        .Value = "Rate"
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' The WHT heading merges from IndexOf("KHR")+1 to the last column. With KHR at
                    ' ordinal 9 in ten columns, both ends are 10, so it covers a single cell.
                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("KHR") + 1, RowIndex + 5, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Font.Bold = True
                        .Value = "WHT"
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1"))
                        .Style.Font.Bold = True
                        .Value = "USD"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("Tax_Rate"))
                        .Style.Font.Bold = True
                        .Value = "KHR"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("KHR"))
                        .Style.Font.Bold = True
                        .Value = "USD"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' The last summary column is the table's column count rather than a named
                    ' field, matching the last-field sums written below.
                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Font.Bold = True
                        .Value = "KHR"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With


                    ' Resident category captions, one summary row each. A caption's index plus one
                    ' is also the category number matched against each detail row's first field.
                    Dim SumWhtRes() As String = {" Performance of Services, Royalty for Intangibles, Interests in Minerals",
                                                    " Payment of Interest to Non-Bank or Saving Institution Taxpayers",
                                                    " Payment of Interest to Taxpayers who have Fixed Term Deposit Accounts",
                                                    " Payment of Interest to Taxpayers who have Non-Fixed Term Saving",
                                                    " Payment of Rental/Lease of Movable and Immovable Property"}


                    ' Four non-resident categories, so that summary is one row shorter and its
                    ' Total and Check rows move up by one.
                    Dim SumWhtNonRes() As String = {" Payment of Interest",
                                                    " Payment of Royaly, Rental/Leasing, and Income Related to Use of Property",
                                                    " Payment of Management Fee and Technical Services",
                                                    " Payment of Dividend"}

                    ' ColumnIndex counts category rows. Category k (from 0) goes on row
                    ' RowIndex+6+k and matches detail rows whose first field equals k+1. With 20
                    ' resident data rows, RowIndex is 28 and the categories fill rows 34 to 38.
                    For ColumnIndex = 0 To If(wsOrder = 1, SumWhtRes.Length - 1, SumWhtNonRes.Length - 1)
                        With .Cells(RowIndex + 6 + ColumnIndex, 1)
                            ' The Type column shows the 1-based category number.
                            .Value = ColumnIndex + 1
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        End With
                        ' The caption merges columns 2 to IndexOf("USD1"), the same span as the
                        ' Total label above.
                        With .Cells(RowIndex + 6 + ColumnIndex, 2, RowIndex + 6 + ColumnIndex, Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                            .Value = If(wsOrder = 1, SumWhtRes(ColumnIndex), SumWhtNonRes(ColumnIndex))
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                            .Merge = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        End With
                        With .Cells(RowIndex + 6 + ColumnIndex, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1"))
                            ' Sums KHR1 over this category's detail rows into column
                            ' IndexOf("KHR1"). The String first field is compared with the Integer
                            ' k+1 by numeric conversion, so "3" matches 3. A non-numeric first
                            ' field fails that conversion, and a category with no rows sums to 0.
                            .Value = Dataset.Tables(TableIndex).AsEnumerable.Where(Function(x) x.Field(Of String)(0) = (ColumnIndex + 1)).Sum(Function(n) n.Field(Of Double)("KHR1"))
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With
                        With .Cells(RowIndex + 6 + ColumnIndex, Dataset.Tables(TableIndex).Columns.IndexOf("Tax_Rate"))
                            ' Tax_Rate values are summed per category the same way, into column
                            ' IndexOf("Tax_Rate").
                            .Value = Dataset.Tables(TableIndex).AsEnumerable.Where(Function(x) x.Field(Of String)(0) = (ColumnIndex + 1)).Sum(Function(n) n.Field(Of Double)("Tax_Rate"))
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With


                        With .Cells(RowIndex + 6 + ColumnIndex, Dataset.Tables(TableIndex).Columns.IndexOf("USD"))
                            ' Rate text by category: resident rows 1 and 2 get 15 %, row 3 gets 6
                            ' %, row 4 gets 4 % and row 5 gets 10 %. Every non-resident row gets
                            ' 14 %. These are literal strings and feed no calculation.
                            .Value = If(wsOrder = 1, If((ColumnIndex = 0), "15 %", If((ColumnIndex = 1), "15 %", If(ColumnIndex = 2, "6 %", If(ColumnIndex = 3, "4 %", "10 %")))), "14 %")
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With
                        With .Cells(RowIndex + 6 + ColumnIndex, Dataset.Tables(TableIndex).Columns.IndexOf("KHR"))
                            ' Sums the KHR field for rows of this category only.
                            .Value = Dataset.Tables(TableIndex).AsEnumerable.Where(Function(x) x.Field(Of String)(0) = (ColumnIndex + 1)).Sum(Function(n) n.Field(Of Double)("KHR"))
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With
                        With .Cells(RowIndex + 6 + ColumnIndex, Dataset.Tables(TableIndex).Columns.Count)
                            ' The last column sums the detail table's last field by ordinal rather
                            ' than by name, so it follows whichever field comes last.
                            .Value = Dataset.Tables(TableIndex).AsEnumerable.Where(Function(x) x.Field(Of String)(0) = (ColumnIndex + 1)).Sum(Function(n) n.Field(Of Double)(n.Table.Columns.Count - 1))
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With

                    Next

                    ' The summary Total row is RowIndex+11 for residents, after categories at +6
                    ' to +10, or RowIndex+10 for non-residents, after categories at +6 to +9.
                    With .Cells(If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), 1, If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                        .Merge = True
                        .Value = "Total                 "
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.IndexOf("KHR1"))
                        ' Grand totals run over all detail rows, not only rows matched to a
                        ' category. They can therefore differ from the sum of the category lines
                        ' when a row's first field holds some other number.
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)("KHR1"))
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.IndexOf("Tax_Rate"))
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)("Tax_Rate"))
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.IndexOf("KHR"))
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)("KHR"))
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.Count)
                        .Value = Dataset.Tables(TableIndex).AsEnumerable.Sum(Function(n) n.Field(Of Double)(n.Table.Columns.Count - 1))
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' The Rate cell of the Total row gets a box but no value, so the bordered row
                    ' stays continuous.
                    With .Cells(If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.IndexOf("USD"))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    ' The Check row sits directly below Total and outside the outer summary box.
                    ' Its value cells are set to empty strings, so they stay blank.
                    With .Cells(If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), 1, If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                        .Merge = True
                        .Value = "Check                 "
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), Dataset.Tables(TableIndex).Columns.IndexOf("KHR1"))
                        .Value = ""
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), Dataset.Tables(TableIndex).Columns.IndexOf("Tax_Rate"))
                        .Value = ""
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), Dataset.Tables(TableIndex).Columns.IndexOf("KHR"))
                        .Value = ""
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), Dataset.Tables(TableIndex).Columns.Count)
                        .Value = ""
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                    End With

                End With
            Else

                ' Empty-table branch: the same skeleton with RowIndex still 8. Totals land on row
                ' 9, Summary on 11, headings on 12 and 13 and categories from row 14. No sums are
                ' written; only the rate text fills the category rows.
                With WS
                    ' Column 1 of this row keeps the count written earlier, which is 0 for an
                    ' empty table, beside the Total label.
                    With .Cells(RowIndex + 1, 1, RowIndex + 1, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Fill.PatternType = ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 1, 2, RowIndex + 1, Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Value = "Total         "
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                    End With

                    With .Cells(RowIndex + 3, 6, RowIndex + 3, 10)
                        .Merge = True
                        .Value = "Summary"
                        .Style.Fill.PatternType = ExcelFillStyle.Solid
                        .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(170, 170, 170))
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    End With

                    ' With RowIndex at 8, the outer summary box spans rows 12 to 19 for residents
                    ' or 12 to 18 for non-residents.
                    With .Cells(RowIndex + 4, 1, If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 4, 1, RowIndex + 5, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 4, 1)
                        .Value = "Type"
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(RowIndex + 4, 2, RowIndex + 4, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1"))
                        .Value = "Object of Payment"
                        .Style.Font.Bold = True
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 4, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1") + 1, RowIndex + 4, Dataset.Tables(TableIndex).Columns.IndexOf("Tax_Rate") + 1)
                        .Value = "Tax Base"
                        .Style.Font.Bold = True
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("USD"))
                        .Value = "Rate"
                        .Style.Font.Bold = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("KHR") + 1, RowIndex + 5, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Font.Bold = True
                        .Value = "WHT"
                        .Merge = True
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("KHR1"))
                        .Style.Font.Bold = True
                        .Value = "USD"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("Tax_Rate"))
                        .Style.Font.Bold = True
                        .Value = "KHR"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.IndexOf("KHR"))
                        .Style.Font.Bold = True
                        .Value = "USD"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    With .Cells(RowIndex + 5, Dataset.Tables(TableIndex).Columns.Count)
                        .Style.Font.Bold = True
                        .Value = "KHR"
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With

                    ' These caption lists repeat the populated branch's lists. A change to
                    ' category wording or count has to be made in both places for the two layouts
                    ' to match.
                    Dim SumWhtRes() As String = {" Performance of Services, Royalty for Intangibles, Interests in Minerals",
                                                    " Payment of Interest to Non-Bank or Saving Institution Taxpayers",
                                                    " Payment of Interest to Taxpayers who have Fixed Term Deposit Accounts",
                                                    " Payment of Interest to Taxpayers who have Non-Fixed Term Saving",
                                                    " Payment of Rental/Lease of Movable and Immovable Property"}


                    Dim SumWhtNonRes() As String = {" Payment of Interest",
                                                    " Payment of Royaly, Rental/Leasing, and Income Related to Use of Property",
                                                    " Payment of Management Fee and Technical Services",
                                                    " Payment of Dividend"}


                    ' Same row mapping as the populated branch: category k goes on row
                    ' RowIndex+6+k, which is rows 14 to 18 for residents or 14 to 17 for
                    ' non-residents.
                    For IWHTRES = 0 To If(wsOrder = 1, SumWhtRes.Length - 1, SumWhtNonRes.Length - 1)
                        With .Cells(RowIndex + 6 + IWHTRES, 1)
                            .Value = IWHTRES + 1
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        End With

                        With .Cells(RowIndex + 6 + IWHTRES, 2, RowIndex + 6 + IWHTRES, Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                            .Value = If(wsOrder = 1, SumWhtRes(IWHTRES), SumWhtNonRes(IWHTRES))
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                            .Merge = True
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        End With
                        With .Cells(RowIndex + 6 + IWHTRES, Dataset.Tables(TableIndex).Columns.IndexOf("USD"))
                            ' Same rate mapping as the populated branch, so the printed rates
                            ' appear even when there is nothing to sum.
                            .Value = If(wsOrder = 1, If((IWHTRES = 0), "15 %", If((IWHTRES = 1), "15 %", If(IWHTRES = 2, "6 %", If(IWHTRES = 3, "4 %", "10 %")))), "14 %")
                            .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        End With

                    Next

                    ' The Total and Check labels land on rows 19 and 20 for residents, or 18 and
                    ' 19 for non-residents. Their value cells are never written in this branch.
                    With .Cells(If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), 1, If(wsOrder = 1, (RowIndex + 11), (RowIndex + 10)), Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                        .Merge = True
                        .Value = "Total                 "
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    End With
                    With .Cells(If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), 1, If(wsOrder = 1, (RowIndex + 12), (RowIndex + 11)), Dataset.Tables(TableIndex).Columns.IndexOf("USD1"))
                        .Merge = True
                        .Value = "Check                 "
                        .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        .Style.Font.Bold = True
                    End With
                End With
            End If
        Next
    End Sub

End Class
