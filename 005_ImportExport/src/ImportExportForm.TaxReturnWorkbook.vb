' Fills an Excel tax-return template from stored-procedure results, saves it to FilePath and opens
' the saved file. EXP_RPT_TAX_RETURN loads four DataSets: the caller's main procedure, a second
' procedure picked by wsOrder, a header set and an exchange-rate set. It then opens the template
' picked by wsOrder through late-bound COM and writes header cells and return figures into the
' named sheet. Table i of every DataSet is read alongside table i of the main set, so the other
' sets need at least as many tables as the main one. RPT_PARAM and FilePath are shared state that
' must be set before the call.
#Region "Import"
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports CustomClass.clsRPT
Imports CustomClass.clsExcel
Imports CustomClass.clsDataSource
#End Region

Partial Public Class SYS_IE
    Inherits Form

#Region "Function Export Tax Reports"
    ''' <summary>
    ''' wsOrder picks the second procedure, the template and the cell layout together. Value 0
    ''' shares the header layout of value 1, but it takes the same second procedure and
    ''' figure-writing branch as values 3 and above.
    ''' </summary>
    Public Sub EXP_RPT_TAX_RETURN(DS_NAME As String, WS_NAME As String, wsOrder As Integer)
        ' dsMain drives the loop below, one pass per table, and RPT_PARAM is passed unchanged to
        ' both parameterised procedures.
        Dim dsMain As DataSet = GetProcedure(DS_NAME, RPT_PARAM)
        Dim CR_NAME As String
        ' Case Else covers 0 as well as 3 and above, so wsOrder 0 reads the same detail procedure
        ' as 3.
        Select Case wsOrder
            Case 1
                CR_NAME = "DORVOLIO_PRO_REP_RPT_M007D001_M1"
            Case 2
                CR_NAME = "DORVOLIO_PRO_REP_RPT_M007D003_M2"
            Case Else
                CR_NAME = "DORVOLIO_PRO_REP_RPT_M007D004_M2"
        End Select

        ' ds holds the detail rows that fill the lower sections of each return, indexed by the
        ' same table number as dsMain.
        Dim ds As DataSet = GetProcedure(CR_NAME, RPT_PARAM)
        Dim dsHeader As DataSet = GetProcedure("DORVOLIO_PRO_REP_SYS_HEADER")
        ' For each table index, only the first cell of dsRate's table is used, as a multiplier on
        ' converted amounts. An empty table falls back to a factor of 1.
        Dim dsRate As DataSet = GetProcedure("TAX_EXCHANG_RATE")

        ' Excel is created before the Try, so the Finally block always has an instance to quit.
        ' xlBook stays Nothing until Open succeeds, which tells Finally whether there is a
        ' workbook to close.
        Dim xlApp As Object = CreateObject("EXCEL.APPLICATION")
        Dim xlBook As Object = Nothing
        Try
        ' Templates are resolved relative to the application's startup folder, so they must be
        ' deployed beside the executable.
        Dim sFileName As String = Application.StartupPath + "\File\RPT\EXCEL_TEMPLATE\"
        Select Case wsOrder
            Case 0
                sFileName += "M05 - PPT Return.xltx"
            Case 1
                sFileName += "M06 - VAT Return.xltx"
            Case 2
                sFileName += "M07 - WHT Return.xltx"
            Case Else
                sFileName += "M08 - TOS Return.xltx"
        End Select
        xlBook = xlApp.WorkBooks.Open(sFileName)
        ' WS_NAME must match a sheet name in the chosen template. Otherwise the COM call throws,
        ' and Finally still closes Excel.
        Dim xlSheet As Object = xlBook.WorkSheets(WS_NAME)

        ' Every table pass writes into the same sheet, so with several tables a later pass
        ' overwrites the cells of an earlier one.
        For i As Integer = 0 To dsMain.Tables.Count - 1

            ' Header cells come from row 0 of the header table only. Layouts 0 and 1 use one row,
            ' the others sit one row lower, and some columns also shift left by one, e.g. R21
            ' becomes Q22.
            If dsHeader.Tables(i).Rows.Count > 0 Then
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "I18", "I19")).Value = dsHeader.Tables(i).Rows(0).Item(1) + "          " + dsHeader.Tables(i).Rows(0).Item(2)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "I20", "I21")).Value = dsHeader.Tables(i).Rows(0).Item(15)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "G21", "G22")).Value = dsHeader.Tables(i).Rows(0).Item(16)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "L21", "L22")).Value = dsHeader.Tables(i).Rows(0).Item(17)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "R21", "Q22")).Value = dsHeader.Tables(i).Rows(0).Item(18)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "Z21", "Y22")).Value = dsHeader.Tables(i).Rows(0).Item(19)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "F22", "F23")).Value = dsHeader.Tables(i).Rows(0).Item(20)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "P22", "P23")).Value = dsHeader.Tables(i).Rows(0).Item(21)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "Z22", "Z23")).Value = dsHeader.Tables(i).Rows(0).Item(22)
                ' The three address parts are joined with single spaces. The two name parts above
                ' are separated by a fixed run of ten spaces.
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "G23", "G24")).Value = dsHeader.Tables(i).Rows(0).Item(5) + " " + dsHeader.Tables(i).Rows(0).Item(6) + " " + dsHeader.Tables(i).Rows(0).Item(7) ' Address
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "R23", "R24")).Value = dsHeader.Tables(i).Rows(0).Item(8) ' Telephone
                ' The month and year of RPT_PARAM(11) are written twice, into two separate period
                ' cell pairs of the form.
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "E15", "E16")).value = RPT_PARAM(11).Month
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "H15", "H16")).value = RPT_PARAM(11).Year
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "N15", "M16")).value = RPT_PARAM(11).Month
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "Q15", "P16")).value = RPT_PARAM(11).Year
                ' Item(11) is expected to hold a hyphen. The part before the first hyphen goes
                ' into one cell with the hyphen re-added, and the part after it is spread one
                ' character per cell.
                Dim arrString As String() = dsHeader.Tables(i).Rows(0).Item(11).ToString.Split("-"c)
                xlSheet.Range(If((wsOrder = 1) Or (wsOrder = 0), "S15", "R16")).value = arrString(0).ToString & "-"
                ' These are nine single-character cells. Layout 0/1 uses row 15 and the other
                ' layouts use row 16 with columns shifted left by one.
                Dim arrcol() As String = If((wsOrder = 1) Or (wsOrder = 0), {"T15", "U15", "W15", "X15", "Y15", "Z15", "AB15", "AC15", "AD15"}, {"S16", "T16", "V16", "W16", "X16", "Y16", "AA16", "AB16", "AC16"})
                For m As Integer = 0 To arrcol.Length - 1
                    ' Cells past the end of the second part are padded with "0" and characters
                    ' past the ninth are dropped. For example, "12-345" gives "12-", then "3",
                    ' "4", "5" and six "0" cells.
                    If m > arrString(1).Length - 1 Then
                        xlSheet.Range(arrcol(m)).Value = "0"
                    Else
                        xlSheet.Range(arrcol(m)).Value = arrString(1)(m).ToString
                    End If
                Next
            End If
            ' Figures are written only when the main table has rows. Otherwise only layout 0
            ' blanks a few cells, and other layouts keep the template's content.
            If dsMain.Tables(i).Rows.Count > 0 Then
                Select Case wsOrder
                    ' When RPT_PARAM(13) is "0", the return is treated as nil. P26 gets the Nil
                    ' marker and every figure cell in this section is blanked.
                    Case 1
                        ' M05D001 - CalCulate Turnover on Supply of Goods and/or Services data Sent from Bill,Grouped by CAT_NAME
                        If RPT_PARAM(13).ToString = "0" Then
                            xlSheet.Range("P26").Value = "គ្មាន Nil"
                            xlSheet.Range("X32").Value = "" ' Cuz of Slash template
                            xlSheet.Range("P34").Value = "" ' Cuz of Slash template
                            xlSheet.Range("P35").Value = "" ' Cuz of Slash template
                            xlSheet.Range("P36").Value = "" ' Cuz of Slash template
                            xlSheet.Range("X35").Value = "" ' Cuz of Slash template
                            xlSheet.Range("X36").Value = "" ' Cuz of Slash template
                            xlSheet.Range("X37").Value = "" ' Cuz of Slash template
                            xlSheet.Range("P39").Value = "" ' Cuz of Slash template
                            xlSheet.Range("P40").Value = "" ' Cuz of Slash template
                            xlSheet.Range("P41").Value = "" ' Cuz of Slash template
                            xlSheet.Range("X41").Value = "" ' Cuz of Slash template
                            xlSheet.Range("X42").Value = "" ' Cuz of Slash template
                            xlSheet.Range("F44").Value = "" ' Cuz of Slash template
                            xlSheet.Range("X44").Value = "" ' Cuz of Slash template
                        Else
                            ' The ds-based cells are filled only when the detail table has rows,
                            ' so X32 to X37 otherwise keep their template content.
                            If ds.Tables(i).Rows.Count > 0 Then
                                ' Each cell follows one pattern: if the sum of a test column is
                                ' zero, the cell gets the Nil marker, otherwise it gets the sum of
                                ' a value column. X32 is written without the exchange-rate factor.
                                xlSheet.Range("X32").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F10"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F9")))) ' General TOTAL Sales of Goods F2
                                ' The factor converts the sum. For example, an F13 total of 25
                                ' with a rate cell of 4000 writes 100000, and with an empty rate
                                ' table it writes 25.
                                xlSheet.Range("P34").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F11"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F13"))) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1)) ' LOCAL SALES of goods F3
                                xlSheet.Range("P35").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F14"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F16"))) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1)) ' EXPORT SALES of goods F4
                                ' The test here converts each row with CInt, which rounds, so a
                                ' column whose values are all 0.4 sums to 0 and the cell shows
                                ' Nil.
                                xlSheet.Range("P36").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CInt(x("F17"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F18"))) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1)) ' OTHERS Activities F5
                                ' X35 and X36 take 10% of the converted total. For example, an F9
                                ' total of 200 at rate 4000 gives 80000.
                                xlSheet.Range("X35").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F9"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F9"))) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1) * 0.1) ' TOTAL VALUE ADDED TAX ON LOCAL SALES F6 VAT
                                ' CDbl keeps each row's fractional amount before summing.
                                xlSheet.Range("X36").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F10"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F10"))) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1) * 0.1) ' TOTAL VALUE ADDED TAX ON EXPORT SALES F7 VAT  
                                ' X37 reads X32, X35 and X36 back from the sheet, so it must run
                                ' after those writes. It adds whichever cells are not Nil and is
                                ' Nil only when all three are. For example, 1000, Nil and 50 give
                                ' 1050.
                                xlSheet.Range("X37").Value = If(xlSheet.Range("X32").Value.ToString <> "គ្មាន Nil", If(xlSheet.Range("X35").value.ToString <> "គ្មាន Nil", xlSheet.Range("X32").value + xlSheet.Range("X35").value + If(xlSheet.Range("X36").value.ToString <> "គ្មាន Nil", xlSheet.Range("X36").value, 0), If(xlSheet.Range("X36").value.ToString <> "គ្មាន Nil", xlSheet.Range("X32").value + xlSheet.Range("X36").value, xlSheet.Range("X32").value)), If(xlSheet.Range("X35").value.ToString <> "គ្មាន Nil", xlSheet.Range("X35").value + If(xlSheet.Range("X36").value.ToString <> "គ្មាន Nil", xlSheet.Range("X36").value, 0), If(xlSheet.Range("X36").value.ToString <> "គ្មាន Nil", xlSheet.Range("X36").value, "គ្មាន Nil"))) ' TOTAL VALUE ADDED TAX ON SALES OF GOODS F8 VAT 
                            End If
                            ' These four cells come from dsMain and are written even when ds has
                            ' no rows.
                            xlSheet.Range("P39").Value = If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F18"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F18"))) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1)) ' TOTAL MANUAL Sales of Goods F12
                            xlSheet.Range("P40").Value = If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F19"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F19")))) ' GENERAL VAT ENTITLEMENT F13
                            xlSheet.Range("P41").Value = If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F20"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F20"))) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1)) ' AMOUNT FOR PROPER INVENTORY F14              
                            ' Here the 10% is applied to each row before summing, and the rate is
                            ' applied afterwards.
                            xlSheet.Range("X41").Value = If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F21"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F21")) * 0.1) * If(dsRate.Tables(i).Rows.Count > 0, dsRate.Tables(i).Rows(0).Item(0), 1)) ' TOTAL VALUE ADDED TAX ON ASSETS F15  / vat
                        End If
                    ' Rows are split on vatact: the M cells sum rows whose vatact is not "DEP",
                    ' and the U cells sum rows whose vatact is "DEP". Each cell shows the Nil
                    ' marker when its test sum is zero.
                    Case 2
                        ' M06D003 - CalCulate Withholding Tax on Payment of Interest (26%) data Sent from Settlement , Grouped by vatact
                        xlSheet.Range("M32").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F01"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F01")))) ' N002 / F2
                        xlSheet.Range("M34").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F02"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F02")))) ' N003 / F3
                        xlSheet.Range("M36").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F03"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F03")))) ' N004 / F4
                        xlSheet.Range("M38").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F04"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F04")))) ' N005 / F5
                        xlSheet.Range("M40").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F05"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F05")))) ' N006 / F6
                        ' M42 and U42 are taken over all rows, without the vatact filter.
                        xlSheet.Range("M42").Value = If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F07"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F07")))) ' N008 / F8

                        ' In the U cells, the column tested for zero differs from the column
                        ' summed. For example, U32 tests F01 but writes the F02 total.
                        xlSheet.Range("U32").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F01"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F02")))) ' N010 / F2
                        xlSheet.Range("U34").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F02"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F05")))) ' N013 / F3
                        xlSheet.Range("U36").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F03"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F08")))) ' N016 / F4
                        xlSheet.Range("U38").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F04"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F11")))) ' N019 / F5
                        xlSheet.Range("U40").Value = If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F05"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F14")))) ' N0022 / F6
                        xlSheet.Range("U42").Value = If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F06"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F17")))) ' N025 / F8
                        ' The ds-based section below is left untouched when the detail table is
                        ' empty.
                        If ds.Tables(i).Rows.Count > 0 Then
                            xlSheet.Range("M50").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F02"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F02"))))  ' Dividend RE-Invested
                            xlSheet.Range("M52").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F03"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F03"))))  ' Dividend domestic Paid
                            xlSheet.Range("M54").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F04"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F04"))))  ' Interest Paid to Resident Commercial Bracnch.... etc
                            xlSheet.Range("M56").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x.Item("F05"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") <> "DEP").Sum(Function(x) CDbl(x("F05"))))  ' Interest on Bonds and other Securities
                            ' M58 and U58 test the detail table's F06 but write totals taken from
                            ' dsMain.
                            xlSheet.Range("M58").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F06"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F15")))) ' ROYALITIES Paid to Resident Copropriety

                            xlSheet.Range("U50").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F02"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F09"))))  ' Dividend RE-Invested
                            xlSheet.Range("U52").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F03"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F12"))))  ' Dividend domestic Paid
                            xlSheet.Range("U54").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F04"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F15"))))  ' Interest Paid to Resident Commercial Bracnch.... etc
                            xlSheet.Range("U56").Value = If(ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x.Item("F05"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Where(Function(x) x.Item("vatact") = "DEP").Sum(Function(x) CDbl(x("F18"))))  ' Interest on Bonds and other Securities
                            xlSheet.Range("U58").Value = If(ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F06"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x("F17")))) ' ROYALITIES Paid to Resident Copropriety
                        End If

                    ' This branch fills a 6x6 grid, then rows 47, 53 and 56, all as direct cell
                    ' writes.
                    Case Else
                        Dim numcol() As String = {"B", "E", "J", "L", "P", "Y"}
                        ' Rows 30 to 38 use only main rows whose F10 is nonzero, while row 40 uses
                        ' all main rows.
                        Dim numrow() As String = {"30", "32", "34", "36", "38", "40"}
                        For j As Integer = 0 To numcol.Length - 1
                            For m As Integer = 0 To numrow.Length - 1
                                Dim z = xlSheet.Range(numcol(j) & numrow(m))
                                ' The column index j picks which figure is written, and m only
                                ' picks the row.
                                Select Case j
                                    Case 0
                                        ' Column B holds row counts. Since the filter does not
                                        ' depend on m, rows 30 to 38 all receive the same count. A
                                        ' count of 0 shows the Nil marker.
                                        z.Value = If(m <> 5, If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Count = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Count), If(dsMain.Tables(i).AsEnumerable.Count = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Count))
                                    Case 1
                                        ' The Nil test sums F09 through CInt, so rounding and
                                        ' Int32 overflow apply per row, while the written value
                                        ' sums F13 as Double.
                                        z.Value = If(m <> 5, If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CInt(x.Item("F09"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CDbl(x.Item("F13")))), If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CInt(x.Item("F09"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F13")))))
                                    Case 2
                                        z.Value = If(m <> 5, If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CInt(x.Item("F16"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CDbl(x.Item("F20")))), If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CInt(x.Item("F16"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F20")))))
                                    Case 3
                                        z.Value = If(m <> 5, If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CInt(x.Item("F17"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CDbl(x.Item("F21")))), If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CInt(x.Item("F17"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F21")))))
                                    Case 4
                                        z.Value = If(m <> 5, If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CInt(x.Item("F18"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CDbl(x.Item("F24")))), If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CInt(x.Item("F18"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F24")))))
                                    Case 5
                                        ' The last column follows the same pattern, testing F11
                                        ' and writing the F25 total.
                                        z.Value = If(m <> 5, If(dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CInt(x.Item("F11"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Where(Function(x) x.Item("F10") <> 0).Sum(Function(x) CDbl(x.Item("F25")))), If(dsMain.Tables(i).AsEnumerable.Sum(Function(x) CInt(x.Item("F11"))) = 0, "គ្មាន Nil", dsMain.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F25")))))
                                End Select
                                ' Dropping the cell reference before the next iteration keeps at
                                ' most one Range object held by this loop.
                                z = Nothing
                            Next
                        Next

                        ' M07D004 - CalCulate Paid WHT on Goods & Services (7%,15%,20%) data Sent from Buy Bills
                        xlSheet.Range("B47").Value = ds.Tables(i).AsEnumerable.Count
                        ' B47 receives ds's row count, and these two cells receive totals from it.
                        ' They get no Nil marker, so an empty table writes 0. Row 53 below is
                        ' filled with the same three figures.
                        xlSheet.Range("E47").Value = ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F04")))
                        xlSheet.Range("Y47").Value = ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F05")))

                        ' M07D004 - CalCulate Non-Profit Organizations(7%) data Sent from Bill 
                        xlSheet.Range("B53").Value = ds.Tables(i).AsEnumerable.Count
                        xlSheet.Range("E53").Value = ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F04")))
                        xlSheet.Range("Y53").Value = ds.Tables(i).AsEnumerable.Sum(Function(x) CDbl(x.Item("F05")))

                        ' If dsMain's F09 sums to zero, Y56 falls back through the ds columns F16,
                        ' F17 and F18, and is Nil only when F16 and F17 both sum to zero and F18
                        ' is never reached. Otherwise it combines dsMain F04 with ds F05 and F06,
                        ' depending on whether ds F21 and F22 are zero.
                        xlSheet.Range("Y56").Value = If(dsMain.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CInt(x.Item("F09"))) = 0, If(ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CInt(x.Item("F16"))) = 0, If(ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CInt(x.Item("F17"))) = 0, "គ្មាន Nil", ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F18")))), ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F16"))) + ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F17")))), If(ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CInt(x.Item("F21"))) = 0, If(ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CInt(x.Item("F22"))) = 0, dsMain.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F04"))), ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F05")))), dsMain.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F04"))) + ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F05"))) + ds.Tables(i).AsEnumerable.Sum(Function(x As DataRow) CDbl(x.Item("F06")))))
                End Select
            Else
                ' With an empty main table, only layout 0 blanks these cells. Every other layout
                ' saves the template's content unchanged for this pass.
                If wsOrder = 0 Then
                    xlSheet.Range("X35").Value = ""
                    xlSheet.Range("X37").Value = ""
                    xlSheet.Range("U35").Value = ""
                    xlSheet.Range("U37").Value = ""
                    xlSheet.Range("I35").Value = ""
                    xlSheet.Range("I37").Value = ""
                    xlSheet.Range("X49").Value = ""
                End If
            End If
        Next

        ' The sheet reference is released before saving, so only the workbook and application
        ' objects remain for Finally to clean up.
        xlSheet = Nothing
        ' Save the Excel book
        Dim t1 As New IO.FileInfo(FilePath)
        ' The workbook is saved to FilePath. Any failure here still runs the Finally block, and
        ' then it skips the form close and the file launch.
        xlBook.SaveAs(t1)
        Finally
            ' The workbook is closed and Excel quits, also when filling or saving fails, before
            ' the file is opened again, so the saved file is not still held by this Excel instance.
            If xlBook IsNot Nothing Then xlBook.Close()
            ' Quit ends the Excel instance started by CreateObject, so no hidden Excel process is
            ' left running after each export.
            xlApp.Quit()
        End Try
        ' These two steps run only when filling and saving finished without an exception.
        Call CloseForm("export")
        ' The saved file is passed to the shell and opened in whatever application is associated
        ' with its extension.
        System.Diagnostics.Process.Start(FilePath)
    End Sub
#End Region

End Class
