' Builds a profit and loss worksheet from a stored-procedure result set, saves it as an Excel file
' at FilePath and drives the form's export progress display. Rows of the first table are laid out
' section by section: Gross Profit, Other Revenues, Total Expenses and Total Tax on Profit. Each
' section is split into runs of equal var_type_name, and each run gets a heading, detail lines and
' a SUM subtotal. The sheet row and var_group5 code of every subtotal are kept in a side table,
' which later feeds the signed Gross Profit, Total Expenses and Net Profit formulas, so those
' totals stay live formulas. A failure at any step ends the process and shows the exception
' message.
Imports CustomClass
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.IO
Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Reads RPT_ID, RPT_TYPE, RPT_NAME, RPT_PARAM and FilePath from the form, so they must be set
    ''' before this runs. Table 0 is read as descriptive fields reached by name (var_group1,
    ''' var_type_name, var_name, var_group5) plus amount columns from index 6 on. The first cell of
    ''' table 1 is the report title.
    ''' </summary>
    Sub EXP_RPT_M005D013_M1()
        Try

            ' The same progress instance is passed to every UI callback queued below; its
            ' RecordCount and Value are set only after the sheet is built.
            Dim progress As New ExportState
            progress.Form = Me
            ' Procedure name is the prefix, RPT_ID, "M" when RPT_TYPE is 0 and "D" otherwise, then
            ' RPT_NAME + 1; because + binds tighter than &, that addition is evaluated before it
            ' is joined to the rest of the name.
            Dim _dsRPT As DataSet = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_REP_RPT_" & RPT_ID & "_" & If(RPT_TYPE = 0, "M", "D") & "" & RPT_NAME + 1, RPT_PARAM)
            ' Using disposes the package both after saving and when an exception jumps to the
            ' Catch.
            Using pk As New ExcelPackage
            Dim exl As ExcelWorkbook = pk.Workbook

            Dim Sht As ExcelWorksheet = exl.Worksheets.Add("SHEET1")
            ' Layout works on a copy of table 0; the progress loop near the end still iterates the
            ' original table's rows.
            Dim dtProFitLoss As DataTable = _dsRPT.Tables(0).Copy
            ' Rows 1 to 3 hold the title, two descriptive lines built from fixed RPT_PARAM
            ' positions, and the period headers from column B on, so data starts at row 4.
            Sht.SetValue(1, 1, _dsRPT.Tables(1)(0)(0))
            Sht.SetValue(2, 1, "Profit And Loss " & RPT_PARAM(11) & " of Class : " & RPT_PARAM(21) & " To " & RPT_PARAM(23))
            Sht.SetValue(3, 1, "For The Month of " & RPT_PARAM(13) & " - " & RPT_PARAM(15) & " " & RPT_PARAM(11))
            Sht.Cells(1, 1, 3, 1).Style.Font.Bold = True
            Sht.Cells(1, 1).Style.Font.UnderLine = True
            ' Freezing at cell (4, 2) keeps the three header rows and the label column A visible
            ' while scrolling.
            Sht.View.FreezePanes(4, 2)
            Sht.Cells(3, 1).Style.Border.Bottom.Style = ExcelBorderStyle.Double
            ' Source column i maps to sheet column i - 4, so amount column 6 lands in column B
            ' (2), column 7 in C, and so on; every value and formula below uses the same mapping.
            For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                Sht.SetValue(3, i - 4, dtProFitLoss.Columns(i).ColumnName)
                Sht.Cells(3, i - 4).Style.Border.Bottom.Style = ExcelBorderStyle.Double
                Sht.Cells(3, i - 4).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            Next
            Dim intRow As Integer = 4
            ' These literals must match var_group1 values exactly; rows whose var_group1 matches
            ' none of them are not written to the sheet.
            Dim vGr_Profit As String = "Gross Profit"
            Dim vOtherRevenue As String = "Other Revenues"
            Dim vTotalExpeces As String = "Total Expenses"
            Dim vTotalTaxProfit As String = "Total Tax on Profit"
            '----------------- ROW GROUP
            Dim strTypeName As String = ""
            Dim SumStr As String = ""
            Dim intstartrow As Integer = 4
            ' Side table of subtotal rows: sheet row number, section, and the var_group5 of the
            ' run it closes. The signed formulas read it, so each subtotal is added here as soon
            ' as its row is written.
            Dim dtGroup As New DataTable
            dtGroup.Columns.Add("index", GetType(Integer))
            dtGroup.Columns.Add("var_group1", GetType(String))
            dtGroup.Columns.Add("var_group5", GetType(String))

            ' Rows keep the order the procedure returns them in; runs of equal var_type_name must
            ' be contiguous, because a type that reappears later gets a second heading and
            ' subtotal.
            Dim listDR As List(Of DataRow) = (From p In dtProFitLoss Select p Where p!var_group1 = vGr_Profit).ToList
            If listDR.Count > 0 Then
                strTypeName = listDR(0)("var_type_name")
                Sht.SetValue(intRow, 1, strTypeName)
                Sht.Cells(intRow, 1).Style.Font.Bold = True
                intRow += 1
                intstartrow = intRow
                ' Example: two "Sales" rows whose var_group5 contains R, then one "Cost" row. Row
                ' 4 gets the Sales heading, rows 5-6 the details, row 7 "Total Sales" =SUM(B5:B6);
                ' row 8 the Cost heading, row 9 the detail, row 10 =SUM(B9:B9); row 11 Gross
                ' Profit =+B7-B10.
                For Each drP As DataRow In listDR
                    ' A change of type closes the previous run first; its var_group5 is taken from
                    ' the row before the current one, since the current row already belongs to the
                    ' next run.
                    If drP("var_type_name") <> strTypeName Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vGr_Profit, listDR(listDR.IndexOf(drP) - 1)("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            ' The range runs from intstartrow, set just after the run's heading,
                            ' to the row above the subtotal, so it covers only that run's detail
                            ' lines.
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        strTypeName = drP("var_type_name")
                        intRow += 1
                        Sht.SetValue(intRow, 1, strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        intRow += 1
                        intstartrow = intRow
                    End If
                    Sht.SetValue(intRow, 1, drP("var_name"))
                    For i As Integer = 6 To dtProFitLoss.Columns.Count - 1

                        Sht.SetValue(intRow, i - 4, CustomClass.CustomModule.ToDouble(drP(i), 2))
                    Next
                    intRow += 1
                    ' IndexOf gives the current row's position; at the last position the final
                    ' run's subtotal is written, which no type change would otherwise trigger.
                    If listDR.IndexOf(drP) = listDR.Count - 1 Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vGr_Profit, drP("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        intRow += 1
                    End If
                Next
                ' Written directly below the last subtotal, with no blank row between.
                Sht.SetValue(intRow, 1, vGr_Profit)
                Sht.Cells(intRow, 1).Style.Font.Bold = True
                ' Only this section's subtotals are used, so this line reflects Gross Profit rows
                ' alone.
                Dim lstGrPro As List(Of DataRow) = (From p In dtGroup Select p Where p!var_group1 = vGr_Profit).ToList
                For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                    SumStr = ""

                    For Each drSum As DataRow In lstGrPro
                        ' Subtotals whose var_group5 contains "R" are added and all others
                        ' subtracted, so the formula starts with a sign, as in "+B7-B10".
                        If drSum("var_group5").ToString.Contains("R") Then
                            SumStr += "+" & Sht.Cells(drSum("index"), i - 4).Address
                        Else
                            SumStr += "-" & Sht.Cells(drSum("index"), i - 4).Address
                        End If
                    Next
                    Sht.Cells(intRow, i - 4).Formula = SumStr
                    Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                Next
                intRow += 1
            End If
            ' Other Revenues uses the same run and subtotal layout but writes no section total
            ' line; its subtotals reach only the Net Profit formula.
            listDR = (From p In dtProFitLoss Select p Where p!var_group1 = vOtherRevenue).ToList
            If listDR.Count > 0 Then
                strTypeName = listDR(0)("var_type_name")
                Sht.SetValue(intRow, 1, strTypeName)
                Sht.Cells(intRow, 1).Style.Font.Bold = True
                intRow += 1
                intstartrow = intRow
                For Each drP As DataRow In listDR
                    If drP("var_type_name") <> strTypeName Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vOtherRevenue, listDR(listDR.IndexOf(drP) - 1)("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        strTypeName = drP("var_type_name")
                        intRow += 1
                        Sht.SetValue(intRow, 1, strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        intRow += 1
                        intstartrow = intRow
                    End If
                    Sht.SetValue(intRow, 1, drP("var_name"))
                    For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                        Sht.SetValue(intRow, i - 4, CustomClass.CustomModule.ToDouble(drP(i), 2))
                    Next
                    intRow += 1
                    If listDR.IndexOf(drP) = listDR.Count - 1 Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vOtherRevenue, drP("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        intRow += 1
                    End If
                Next
            End If

            '--------------------------Expenses---------------------------------
            listDR = (From p In dtProFitLoss Select p Where p!var_group1 = vTotalExpeces).ToList
            ' Expense subtotals are recorded under vTotalExpeces and still enter Net Profit with
            ' the sign their var_group5 gives.
            If listDR.Count > 0 Then
                strTypeName = listDR(0)("var_type_name")
                Sht.SetValue(intRow, 1, strTypeName)
                Sht.Cells(intRow, 1).Style.Font.Bold = True
                intRow += 1
                intstartrow = intRow
                For Each drP As DataRow In listDR
                    If drP("var_type_name") <> strTypeName Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vTotalExpeces, listDR(listDR.IndexOf(drP) - 1)("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        strTypeName = drP("var_type_name")
                        intRow += 1
                        Sht.SetValue(intRow, 1, strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        intRow += 1
                        intstartrow = intRow
                    End If
                    Sht.SetValue(intRow, 1, drP("var_name"))
                    For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                        Sht.SetValue(intRow, i - 4, CustomClass.CustomModule.ToDouble(drP(i), 2))
                    Next
                    intRow += 1
                    If listDR.IndexOf(drP) = listDR.Count - 1 Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vTotalExpeces, drP("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        intRow += 1
                    End If
                Next
                Sht.SetValue(intRow, 1, vTotalExpeces)
                Sht.Cells(intRow, 1).Style.Font.Bold = True
                Dim lstGrPro As List(Of DataRow) = (From p In dtGroup Select p Where p!var_group1 = vTotalExpeces).ToList
                For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                    SumStr = ""
                    For Each drSum As DataRow In lstGrPro
                        ' Within this section every subtotal is added regardless of var_group5,
                        ' unlike the Gross Profit and Net Profit formulas.
                        SumStr += "+" & Sht.Cells(drSum("index"), i - 4).Address
                    Next
                    Sht.Cells(intRow, i - 4).Formula = SumStr
                    Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                Next
                intRow += 1
            End If
            '--------------------------Total Tax on Profit---------------------------------
            listDR = (From p In dtProFitLoss Select p Where p!var_group1 = vTotalTaxProfit).ToList
            ' Tax rows are laid out like Other Revenues: run subtotals only, with no section total
            ' line.
            If listDR.Count > 0 Then
                strTypeName = listDR(0)("var_type_name")
                Sht.SetValue(intRow, 1, strTypeName)
                Sht.Cells(intRow, 1).Style.Font.Bold = True
                intRow += 1
                intstartrow = intRow
                For Each drP As DataRow In listDR
                    If drP("var_type_name") <> strTypeName Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vTotalTaxProfit, listDR(listDR.IndexOf(drP) - 1)("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        strTypeName = drP("var_type_name")
                        intRow += 1
                        Sht.SetValue(intRow, 1, strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        intRow += 1
                        intstartrow = intRow
                    End If
                    Sht.SetValue(intRow, 1, drP("var_name"))
                    For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                        Sht.SetValue(intRow, i - 4, CustomClass.CustomModule.ToDouble(drP(i), 2))
                    Next
                    intRow += 1
                    If listDR.IndexOf(drP) = listDR.Count - 1 Then
                        Sht.SetValue(intRow, 1, "Total " & strTypeName)
                        Sht.Cells(intRow, 1).Style.Font.Bold = True
                        dtGroup.Rows.Add(intRow, vTotalTaxProfit, drP("var_group5"))
                        For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                            Sht.Cells(intRow, i - 4).Formula = "SUM(" & Sht.Cells(intstartrow, i - 4).Address & ":" & Sht.Cells(intRow - 1, i - 4).Address & ")"
                            Sht.Cells(intRow, i - 4).Style.Font.Bold = True
                        Next
                        intRow += 1
                    End If
                Next
            End If
            ' Net Profit goes on the row after the last one written, whichever section produced
            ' it.
            Sht.SetValue(intRow, 1, "Net Profit ( Loss )")
            Sht.Cells(intRow, 1).Style.Font.Bold = True
            ' Takes every recorded subtotal from all four sections but not the Gross Profit or
            ' Total Expenses lines, so each amount is counted once. Example: subtotals at B7 (R),
            ' B10, B14 (R) and B20 give =+B7-B10+B14-B20.
            Dim lstGrPro1 As List(Of DataRow) = (From p In dtGroup Select p).ToList
            For i As Integer = 6 To dtProFitLoss.Columns.Count - 1
                SumStr = ""
                For Each drSum As DataRow In lstGrPro1
                    If drSum("var_group5").ToString.Contains("R") Then
                        SumStr += "+" & Sht.Cells(drSum("index"), i - 4).Address
                    Else
                        SumStr += "-" & Sht.Cells(drSum("index"), i - 4).Address
                    End If
                Next
                Sht.Cells(intRow, i - 4).Formula = SumStr
                Sht.Cells(intRow, i - 4).Style.Font.Bold = True
            Next
            ' Counters are set only once the whole sheet is built, so the progress display starts
            ' moving after the layout is finished.
            progress.RecordCount = _dsRPT.Tables(0).Rows.Count
            progress.Value = 1
            ' BeginInvoke queues each callback on the form's UI thread and returns without waiting
            ' for it to run.
            Me.BeginInvoke(New UiCallback(AddressOf progress.Excel))
            ' The loop does no sheet work; it advances the progress once per source row, pausing 1
            ' ms each step.
            For Each dr As DataRow In _dsRPT.Tables(0).Rows

                Me.BeginInvoke(New UiCallback(AddressOf progress.Display))
                progress.Value += 1
                Threading.Thread.Sleep(1)
            Next
            ' Auto-fit runs after every value is written, so column widths match the final
            ' content.
            Sht.Cells.AutoFitColumns()
            '-------------------------- SAVE FILE
            Dim fi As New FileInfo(FilePath)
            pk.SaveAs(fi)
            Me.BeginInvoke(New UiCallback(AddressOf progress.Compltet))
            ' The completion callback is only queued, so CloseForm can run before it executes.
            CloseForm("export")
            End Using
        Catch ex As Exception
            ' A missing table or column in the result set also lands here; the process ends and
            ' the exception text is shown through Loading_Message.
            EndProcess()
            CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Err, CustomClass.CustomModule.MSG_KEY.process_error, ex.Message)
        End Try
    End Sub

End Class
