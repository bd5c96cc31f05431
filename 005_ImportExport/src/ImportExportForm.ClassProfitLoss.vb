' Exports a profit-and-loss report for a range of classes to a single Excel worksheet using
' EPPlus. EXP_RPT_M005D012_M1 loads a result set through GetProcedure and writes a three-line
' title. It then lays out up to four sections, choosing rows by the text in result column 2 and
' splitting each section into type groups that end in SUM subtotals. The sheet row and sign marker
' of every subtotal go into an in-memory table, and the Gross Profit, Total Expenses and Net
' Profit formulas are built from it, so the sections must be written in the order shown. UI
' updates go through BeginInvoke, and the workbook is saved to FilePath before the finish callback
' is queued.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Threading
Imports OfficeOpenXml
Imports CustomClass
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Reportstuff"

    ''' <summary>
    ''' Rows are written at a running cursor, iRow. Each subtotal is recorded in dtCalculation when
    ''' it is written, so every later formula points at an absolute sheet row, and adding or moving
    ''' any output row shifts all of them.
    ''' </summary>
    Public Sub EXP_RPT_M005D012_M1()
        Try

            Dim iIndex As Integer = 1

            ' In Visual Basic + binds tighter than &, so RPT_NAME + 1 is evaluated before it is
            ' joined to the rest of the procedure name. Table 0 of the result holds the report
            ' lines, and the first cell of table 1 supplies the heading text.
            Dim dsResult As DataSet = GetProcedure("DORVOLIO_PRO_REP_RPT_" & RPT_ID & "_" & If(RPT_TYPE = 0, "M", "D") & RPT_NAME + 1, RPT_PARAM)

            Using NewPkg As New ExcelPackage
            Dim wbc2 As ExcelWorkbook = NewPkg.Workbook
            Dim wsc2 As ExcelWorksheet = wbc2.Worksheets.Add("SHEET1")

            ' dtReport is a copy of table 0 and drives the layout. The progress loop further down
            ' still walks the original table 0, which has the same row count.
            Dim dtReport As DataTable = dsResult.Tables(0).Copy

            wsc2.SetValue(1, 1, dsResult.Tables(1)(0)(0))
            ' RPT_PARAM entries 19 and 21 give the class range, and entries 13 and 11 give the
            ' month line, so the parameter array needs at least 22 entries.
            wsc2.SetValue(2, 1, "Profit And Loss of Class : " & RPT_PARAM(19) & " To " & RPT_PARAM(21))
            wsc2.SetValue(3, 1, "For The Month of " & RPT_PARAM(13) & " " & RPT_PARAM(11))

            wsc2.Cells(1, 1, 3, 1).Style.Font.Bold = True
            wsc2.Cells(1, 1).Style.Font.UnderLine = True

            ' Freezing at cell (4, 2) keeps the three title rows and column A in view while
            ' scrolling.
            wsc2.View.FreezePanes(4, 2)
            wsc2.Cells(3, 1).Style.Border.Bottom.Style = Style.ExcelBorderStyle.Double
            ' Only result columns from index 6 onward are written as values, and column 2 holds
            ' the section text. Each value column i lands in sheet column i - 4, so column 6
            ' becomes column B (2). Row 3 carries these headings beside the month text in column
            ' A.
            For i = 6 To dtReport.Columns.Count - 1
                wsc2.SetValue(3, i - 4, dtReport.Columns(i).ColumnName)
                wsc2.Cells(3, i - 4).Style.Border.Bottom.Style = Style.ExcelBorderStyle.Double
                wsc2.Cells(3, i - 4).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
            Next

            Dim iRow As Integer = 4

            ' Each section is chosen by equality on result column 2, so these strings must match
            ' that column exactly. They also label the section lines and act as the var_group1 key
            ' in dtCalculation.
            Dim strProfit, strSales, strOtherCoIncome, strOtherIncome, strOtherCostofGoodsSold, strOtherExpense As String
            strProfit = ""
            strSales = ""
            strOtherCoIncome = "Gross Profit"
            strOtherIncome = "Other Revenues"
            strOtherCostofGoodsSold = "Total Expenses"
            strOtherExpense = "Total Tax on Profit"

            ' iStartMin1 marks the first item row of the current type group and is the top of each
            ' SUM range.
            Dim iStartMin1 As Integer = 4

            ' dtCalculation holds one row per subtotal: its sheet row ("index"), the section
            ' label, and the var_group5 value of the group's last item. That value sets the
            ' subtotal's sign in the Gross Profit and Net Profit formulas.
            Dim dtCalculation As New DataTable
            dtCalculation.Columns.Add("index", GetType(Integer))
            dtCalculation.Columns.Add("var_group1", GetType(String))
            dtCalculation.Columns.Add("var_group5", GetType(String))

            ' The filter keeps dtReport's order, so items of one var_type_name must arrive
            ' together. A type name that appears again later starts a second group with its own
            ' header and subtotal.
            Dim lstType As List(Of DataRow) = (From p As DataRow In dtReport.Rows
                                               Where p(2) = strOtherCoIncome).ToList()
            Dim lstGroup As List(Of DataRow)

            If lstType.Count > 0 Then

                ' The first item's type name opens the first group with no subtotal before it, so
                ' the change test below does not fire on the first item.
                strSales = lstType(0)("var_type_name")
                wsc2.SetValue(iRow, 1, strSales)
                wsc2.Cells(iRow, 1).Style.Font.Bold = True
                iRow += 1
                iStartMin1 = iRow

                For Each itemType As DataRow In lstType
                    ' A change of var_type_name closes the previous group. Example starting at
                    ' iRow 4 with types A, A, B: row 4 is header A, rows 5 and 6 are items, and
                    ' row 7 is "Total A" = SUM(B5:B6). Row 8 is header B, row 9 its item, and row
                    ' 10 is "Total B" = SUM(B9:B9) from the last-item branch, leaving iRow at 11.
                    If itemType("var_type_name") <> strSales Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True

                        ' The closed group takes its sign from the item before the current one,
                        ' which is that group's last item. IndexOf finds the current row by
                        ' reference within lstType.
                        dtCalculation.Rows.Add(iRow, strOtherCoIncome, lstType(lstType.IndexOf(itemType) - 1)("var_group5"))

                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        strSales = itemType("var_type_name")
                        iRow += 1
                        wsc2.SetValue(iRow, 1, strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        iRow += 1
                        iStartMin1 = iRow
                    End If
                    wsc2.SetValue(iRow, 1, itemType("var_name"))
                    For i = 6 To dtReport.Columns.Count - 1
                        wsc2.SetValue(iRow, i - 4, CustomClass.CustomModule.ToDouble(itemType(i), 2))
                    Next
                    iRow += 1
                    ' The last item always closes its group here, so every section with at least
                    ' one item records at least one subtotal.
                    If lstType.IndexOf(itemType) = lstType.Count - 1 Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        dtCalculation.Rows.Add(iRow, strOtherCoIncome, itemType("var_group5"))
                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        iRow += 1
                    End If
                Next
                ' The Gross Profit line combines only this section's subtotals, picked from
                ' dtCalculation by var_group1.
                wsc2.SetValue(iRow, 1, strOtherCoIncome)
                wsc2.Cells(iRow, 1).Style.Font.Bold = True

                lstGroup = (From p As DataRow In dtCalculation.Rows
                            Where p("var_group1") = strOtherCoIncome).ToList()

                For i = 6 To dtReport.Columns.Count - 1
                    strProfit = ""
                    For Each item As DataRow In lstGroup
                        ' A subtotal whose var_group5 contains "R" is added and any other is
                        ' subtracted. With subtotals at rows 7 ("R") and 10 (no "R"), column B
                        ' gets the formula "+B7-B10".
                        If item("var_group5").ToString.Contains("R") Then
                            strProfit &= "+" & wsc2.Cells(item("index"), i - 4).Address
                        Else
                            strProfit &= "-" & wsc2.Cells(item("index"), i - 4).Address
                        End If
                    Next
                    wsc2.Cells(iRow, i - 4).Formula = strProfit
                    wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                Next
                iRow += 1

            End If

            ' Other Revenues repeats the same grouping and subtotal steps but writes no section
            ' line. Its subtotals still reach Net Profit through dtCalculation.
            lstType = (From p As DataRow In dtReport.Rows
                       Where p(2) = strOtherIncome).ToList()

            If lstType.Count > 0 Then

                strSales = lstType(0)("var_type_name")
                wsc2.SetValue(iRow, 1, strSales)
                wsc2.Cells(iRow, 1).Style.Font.Bold = True
                iRow += 1
                iStartMin1 = iRow

                For Each itemType As DataRow In lstType
                    If itemType("var_type_name") <> strSales Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True

                        dtCalculation.Rows.Add(iRow, strOtherIncome, lstType(lstType.IndexOf(itemType) - 1)("var_group5"))

                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        strSales = itemType("var_type_name")
                        iRow += 1
                        wsc2.SetValue(iRow, 1, strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        iRow += 1
                        iStartMin1 = iRow
                    End If
                    wsc2.SetValue(iRow, 1, itemType("var_name"))
                    For i = 6 To dtReport.Columns.Count - 1
                        wsc2.SetValue(iRow, i - 4, CustomClass.CustomModule.ToDouble(itemType(i), 2))
                    Next
                    iRow += 1
                    If lstType.IndexOf(itemType) = lstType.Count - 1 Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        dtCalculation.Rows.Add(iRow, strOtherIncome, itemType("var_group5"))
                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        iRow += 1
                    End If
                Next

            End If

            ' Total Expenses groups its items the same way and then ends with a section line.
            lstType = (From p As DataRow In dtReport.Rows
                       Where p(2) = strOtherCostofGoodsSold).ToList()

            If lstType.Count > 0 Then

                strSales = lstType(0)("var_type_name")
                wsc2.SetValue(iRow, 1, strSales)
                wsc2.Cells(iRow, 1).Style.Font.Bold = True
                iRow += 1
                iStartMin1 = iRow

                For Each itemType As DataRow In lstType
                    If itemType("var_type_name") <> strSales Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True

                        dtCalculation.Rows.Add(iRow, strOtherCostofGoodsSold, lstType(lstType.IndexOf(itemType) - 1)("var_group5"))

                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        strSales = itemType("var_type_name")
                        iRow += 1
                        wsc2.SetValue(iRow, 1, strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        iRow += 1
                        iStartMin1 = iRow
                    End If
                    wsc2.SetValue(iRow, 1, itemType("var_name"))
                    For i = 6 To dtReport.Columns.Count - 1
                        wsc2.SetValue(iRow, i - 4, CustomClass.CustomModule.ToDouble(itemType(i), 2))
                    Next
                    iRow += 1
                    If lstType.IndexOf(itemType) = lstType.Count - 1 Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        dtCalculation.Rows.Add(iRow, strOtherCostofGoodsSold, itemType("var_group5"))
                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        iRow += 1
                    End If
                Next
                wsc2.SetValue(iRow, 1, strOtherCostofGoodsSold)
                wsc2.Cells(iRow, 1).Style.Font.Bold = True

                lstGroup = (From p As DataRow In dtCalculation.Rows
                            Where p("var_group1") = strOtherCostofGoodsSold).ToList()

                For i = 6 To dtReport.Columns.Count - 1
                    strProfit = ""
                    For Each item As DataRow In lstGroup
                        ' Unlike Gross Profit, this line adds every subtotal in the section
                        ' regardless of var_group5.
                        strProfit &= "+" & wsc2.Cells(item("index"), i - 4).Address
                    Next
                    wsc2.Cells(iRow, i - 4).Formula = strProfit
                    wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                Next
                iRow += 1

            End If

            ' The tax section groups like the others, writes no section line, and records its
            ' subtotals for Net Profit.
            lstType = (From p As DataRow In dtReport.Rows
                       Where p(2) = strOtherExpense).ToList()

            If lstType.Count > 0 Then

                strSales = lstType(0)("var_type_name")
                wsc2.SetValue(iRow, 1, strSales)
                wsc2.Cells(iRow, 1).Style.Font.Bold = True
                iRow += 1
                iStartMin1 = iRow

                For Each itemType As DataRow In lstType
                    If itemType("var_type_name") <> strSales Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True

                        dtCalculation.Rows.Add(iRow, strOtherExpense, lstType(lstType.IndexOf(itemType) - 1)("var_group5"))

                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        strSales = itemType("var_type_name")
                        iRow += 1
                        wsc2.SetValue(iRow, 1, strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        iRow += 1
                        iStartMin1 = iRow
                    End If
                    wsc2.SetValue(iRow, 1, itemType("var_name"))
                    For i = 6 To dtReport.Columns.Count - 1
                        wsc2.SetValue(iRow, i - 4, CustomClass.CustomModule.ToDouble(itemType(i), 2))
                    Next
                    iRow += 1
                    If lstType.IndexOf(itemType) = lstType.Count - 1 Then
                        wsc2.SetValue(iRow, 1, "Total " & strSales)
                        wsc2.Cells(iRow, 1).Style.Font.Bold = True
                        dtCalculation.Rows.Add(iRow, strOtherExpense, itemType("var_group5"))
                        For i = 6 To dtReport.Columns.Count - 1
                            wsc2.Cells(iRow, i - 4).Formula = "SUM(" & wsc2.Cells(iStartMin1, i - 4).Address & ":" & wsc2.Cells(iRow - 1, i - 4).Address & ")"
                            wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
                        Next
                        iRow += 1
                    End If
                Next

            End If

            ' Net Profit is written directly below whatever sections were produced, even when some
            ' are absent.
            wsc2.SetValue(iRow, 1, "Net Profit ( Loss )")
            wsc2.Cells(iRow, 1).Style.Font.Bold = True
            ' Every recorded subtotal from every section is combined, not the Gross Profit or
            ' Total Expenses lines, so each amount enters the formula once.
            lstGroup = (From p As DataRow In dtCalculation.Rows).ToList()

            For i = 6 To dtReport.Columns.Count - 1
                strProfit = ""
                For Each item As DataRow In lstGroup
                    ' Net Profit uses the same sign rule as Gross Profit, so an expense or tax
                    ' subtotal lowers profit only when its var_group5 lacks "R".
                    If item("var_group5").ToString.Contains("R") Then
                        strProfit &= "+" & wsc2.Cells(item("index"), i - 4).Address
                    Else
                        strProfit &= "-" & wsc2.Cells(item("index"), i - 4).Address
                    End If
                Next
                wsc2.Cells(iRow, i - 4).Formula = strProfit
                wsc2.Cells(iRow, i - 4).Style.Font.Bold = True
            Next

            Dim iCount As Integer = dsResult.Tables(0).Rows.Count
            iIndex = 1
            ' BeginInvoke queues work on the form's UI thread without waiting for it. The title is
            ' set to the row count before the progress steps are posted.
            Me.BeginInvoke(New UiCallback(Sub() Title = iCount.ToString))

            For Each row As DataRow In dsResult.Tables(0).Rows
                ' One Exp_RPT_process call is queued per report row, and the thread sleeps 1 ms
                ' after each post.
                Me.BeginInvoke(New UiCallback(Sub() Exp_RPT_process()))
                iIndex = iIndex + 1
                System.Threading.Thread.Sleep(1)
            Next
            ' autofit
            wsc2.Cells.AutoFitColumns()

            ' Save the new workbook.
            NewPkg.SaveAs(New FileInfo(FilePath))
            End Using
            ' This is queued only after the Using block has saved and disposed the package, so the
            ' finish step follows a completed SaveAs.
            Me.BeginInvoke(New UiCallback(Sub() Exp_Rpt_Finish()))

            ' CloseForm is called directly rather than through BeginInvoke, right after the finish
            ' callback is queued, so it may run before Exp_Rpt_Finish.
            CloseForm("export")
        Catch ex As Exception
            ' Any exception ends up here, such as a missing result table or column or a failed
            ' save. EndProcess runs, then the message is shown as an export failure, and a failure
            ' before SaveAs leaves no file written.
            EndProcess()
            Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.Export_failure, ex.Message)
        End Try

    End Sub

#End Region

End Class
