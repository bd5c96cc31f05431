' Holds the shared state and small row-level helpers for writing DataSet tables to an EPPlus
' worksheet and reporting progress on the SYS_IE form. Each helper is a tiny object whose fields
' fix a filter value, table index or column index, and whose methods take one DataRow or
' DataColumn, so they fit as lambdas for LINQ Where, Sum and ForEach-style loops. The two state
' classes are shared by reference by their nested writers through a State field, and the innermost
' writers also read TableIndex through Parent. ResetProgress sets the progress maximum to
' RecordCount before the per-row UpdateProgress calls increment the value.
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports System.Data.OleDb
Imports OfficeOpenXml.Drawing.Chart
Imports OfficeOpenXml.Style
Imports System.Windows


Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Partial Friend Class ExcelExportContext
        Partial Friend Class TaxRateFilter
            ''' <summary>
            ''' Selects the tax-rate text to match, one-based: 1 is "0%", 2 "5%", 3 "10%", 4 "15%",
            ''' 5 "20%". Any other code falls through to an empty string.
            ''' </summary>
            Public TaxRateCode As Integer

            ''' <summary>
            ''' Compares the row's Tax_Rate cell with the text chosen by TaxRateCode. For example,
            ''' code 3 keeps only rows whose Tax_Rate is "10%". Every MatchesTaxRate method here
            ''' applies this same test.
            ''' </summary>
            Public Function MatchesTaxRate1(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("Tax_Rate") = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
            End Function

            Public Function MatchesTaxRate2(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("Tax_Rate") = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
            End Function

            Public Function MatchesTaxRate3(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("Tax_Rate") = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
            End Function

            Public Function MatchesTaxRate4(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("Tax_Rate") = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
            End Function

            Public Function MatchesTaxRate5(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("Tax_Rate") = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
            End Function

            Public Function MatchesTaxRate6(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("Tax_Rate") = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
            End Function

            Public Function MatchesTaxRate7(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("Tax_Rate") = If(TaxRateCode = 1, "0%", If(TaxRateCode = 2, "5%", If(TaxRateCode = 3, "10%", If(TaxRateCode = 4, "15%", If(TaxRateCode = 5, "20%", "")))))
            End Function
        End Class

        Friend Class FringeBenefitState
            ''' <summary>
            ''' Only the value 2 selects "S". Every other value, not just 3, makes the Match methods
            ''' look for "F".
            ''' </summary>
            Public StatusCode As Integer 't=2 S; t=3, F

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Copies just StatusCode. Passing Nothing leaves the default of 0, which makes the
            ''' filter look for "F".
            ''' </summary>
            Public Sub New(ByVal other As FringeBenefitState)
                If other IsNot Nothing Then StatusCode = other.StatusCode
            End Sub

            ''' <summary>
            ''' Keeps a row when its S_or_F cell equals "S" for StatusCode 2, or "F" otherwise.
            ''' MatchesStatus1 through MatchesStatus5 all apply this same test.
            ''' </summary>
            Public Function MatchesStatus1(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("S_or_F") = If(StatusCode = 2, "S", "F")
            End Function

            Public Function MatchesStatus2(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("S_or_F") = If(StatusCode = 2, "S", "F")
            End Function

            Public Function MatchesStatus3(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("S_or_F") = If(StatusCode = 2, "S", "F")
            End Function

            Public Function MatchesStatus4(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("S_or_F") = If(StatusCode = 2, "S", "F")
            End Function

            Public Function MatchesStatus5(ByVal TR As DataRow) As Boolean
                Return TR.Field(Of Object)("S_or_F") = If(StatusCode = 2, "S", "F")
            End Function
        End Class

    End Class

    Friend Class ReportData
        ''' <summary>
        ''' The DataSet that TableContext reads through its Context field when summing.
        ''' </summary>
        Public Data As DataSet

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the reference, so the copy and the source share one DataSet and its tables.
        ''' </summary>
        Public Sub New(ByVal other As ReportData)
            If other IsNot Nothing Then Data = other.Data
        End Sub

        ''' <summary>
        ''' Binds a table position to a ReportData so that one row's value can be combined with a
        ''' whole table's total.
        ''' </summary>
        Friend Class TableContext
            Public TableIndex As Integer
            Public Context As ReportData

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Only TableIndex is copied. Context stays Nothing and must be set before
            ''' ComputeTaxOnSalary is called, or the Context.Data access fails.
            ''' </summary>
            Public Sub New(ByVal other As TableContext)
                If other IsNot Nothing Then TableIndex = other.TableIndex
            End Sub

            Public Function ComputeTaxOnSalary(ByVal TOS As DataRow) As Double
                Return Convert.ToDouble(TOS.Field(Of Object)("Tax_On_Salary")) + Context.Data.Tables(TableIndex).AsEnumerable.Sum(Function(c) Convert.ToDouble(c.Field(Of Object)("Tax_On_Salary")))
            End Function

            Friend Class ColumnContext
                ''' <summary>
                ''' Zero-based, unlike TaxRateCode. 0 is "0%", 1 "5%", 2 "10%", 3 "15%", and every
                ''' other value, including negatives and anything above 4, is "20%".
                ''' </summary>
                Public RateIndex As Integer

                Public Sub New()
                End Sub

                Public Sub New(ByVal other As ColumnContext)
                    If other IsNot Nothing Then RateIndex = other.RateIndex
                End Sub

                ''' <summary>
                ''' Keeps a row when its Tax_Rate text equals the rate picked by RateIndex. For
                ''' example, RateIndex 2 matches "10%" and RateIndex 7 matches "20%". The twelve
                ''' MatchesRateColumn methods are identical.
                ''' </summary>
                Public Function MatchesRateColumn1(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn2(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn3(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn4(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn5(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn6(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn7(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn8(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn9(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn10(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn11(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function

                Public Function MatchesRateColumn12(ByVal c As DataRow) As Boolean
                    Return c.Field(Of Object)("Tax_Rate") = If(RateIndex = 0, "0%", If(RateIndex = 1, "5%", If(RateIndex = 2, "10%", If(RateIndex = 3, "15%", "20%"))))
                End Function
            End Class

        End Class
    End Class

    ''' <summary>
    ''' Shared state for one sheet export that writes headers at rows 6 and 7 and data rows below
    ''' them. The nested writers all hold a reference to one instance, so a change to RowIndex or
    ''' Worksheet is seen by every writer.
    ''' </summary>
    Friend Class ExcelExportState

        Public Dataset As DataSet
        Public RecordCount As Integer
        ''' <summary>
        ''' Worksheet row for the next data record. UpdateProgress shows RowIndex - 8 as the number
        ''' of records exported.
        ''' </summary>
        Public RowIndex As Integer
        ''' <summary>
        ''' Values for worksheet row 7, indexed by zero-based column position. The array needs at
        ''' least as many entries as the table has columns.
        ''' </summary>
        Public ValueStrings() As String
        ''' <summary>
        ''' Text for worksheet row 6, indexed the same way as ValueStrings.
        ''' </summary>
        Public Headers() As String
        Public Worksheet As ExcelWorksheet
        ''' <summary>
        ''' Chooses how SummaryRowState maps a column index to a Type value. Only 1 is treated
        ''' specially.
        ''' </summary>
        Public ReportType As Integer
        Public Form As SYS_IE

        ''' <summary>
        ''' Shallow copy. The arrays, Worksheet, Dataset and Form are shared with the source rather
        ''' than cloned.
        ''' </summary>
        Public Sub New(ByVal other As ExcelExportState)
            If other IsNot Nothing Then
                Headers = other.Headers
                ReportType = other.ReportType
                ValueStrings = other.ValueStrings
                Worksheet = other.Worksheet
                Dataset = other.Dataset
                RecordCount = other.RecordCount
                Form = other.Form
                RowIndex = other.RowIndex
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Writes the two header rows and resets progress for table TableIndex of State.Dataset.
        ''' State must be assigned before any method runs.
        ''' </summary>
        Friend Class ExcelRowWriter
            Public TableIndex As Integer
            Public State As ExcelExportState

            Public Sub New()
            End Sub

            Public Sub New(ByVal other As ExcelRowWriter)
                If other IsNot Nothing Then TableIndex = other.TableIndex
            End Sub

            ''' <summary>
            ''' The zero-based column position picks the array entry, and that position + 1 is the
            ''' worksheet column because EPPlus columns start at 1. Column 0 goes to A6 and A7.
            ''' </summary>
            Public Sub WriteColumnValues(ByVal c As DataColumn)
                State.Worksheet.SetValue(6, State.Dataset.Tables(TableIndex).Columns.IndexOf(c) + 1, State.Headers(State.Dataset.Tables(TableIndex).Columns.IndexOf(c)))
                State.Worksheet.SetValue(7, State.Dataset.Tables(TableIndex).Columns.IndexOf(c) + 1, State.ValueStrings(State.Dataset.Tables(TableIndex).Columns.IndexOf(c)))
            End Sub

            ''' <summary>
            ''' Must run before the UpdateProgress increments, so that the progress maximum equals
            ''' the number of records that will each add 1.
            ''' </summary>
            Public Sub ResetProgress()
                State.Form.ProgressIndicator.Value = 0
                State.Form.ProgressIndicator.Maximum = State.RecordCount
            End Sub

            ''' <summary>
            ''' Writes one DataRow at State.RowIndex. Row, State and Parent must all be set, and the
            ''' copy constructor copies only Row.
            ''' </summary>
            Friend Class RecordRowWriter
                Public Row As DataRow
                Public State As ExcelExportState
                Public Parent As ExcelRowWriter

                Public Sub New(ByVal other As RecordRowWriter)
                    If other IsNot Nothing Then Row = other.Row
                End Sub

                Public Sub New()
                End Sub

                ''' <summary>
                ''' With RowIndex 58 and RecordCount 100, the label reads "50 of 100" and the
                ''' percent "50 %". The / operator produces a Double, so a RecordCount of 0 gives
                ''' infinity or NaN text rather than an exception.
                ''' </summary>
                Public Sub UpdateProgress()
                    State.Form.lblLoading.Text = "Now exporting " & State.Form.ProgressValue & " " & State.RowIndex - 8 & " of " & State.RecordCount & " records"
                    State.Form.PercentLabel.Text = ((State.RowIndex - 8) * 100 / State.RecordCount).ToString("0.##") & " %"
                    State.Form.ProgressIndicator.Value += 1
                End Sub

                ''' <summary>
                ''' Reads the cell by column name, so Row must have a column with the same name as
                ''' c. The write position comes from c's index in the parent's table.
                ''' </summary>
                Public Sub WriteCell(ByVal c As DataColumn)
                    State.Worksheet.SetValue(State.RowIndex, State.Dataset.Tables(Parent.TableIndex).Columns.IndexOf(c) + 1, Row(c.ColumnName))
                    State.Worksheet.Cells(State.RowIndex, State.Dataset.Tables(Parent.TableIndex).Columns.IndexOf(c) + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    State.Worksheet.Cells(State.RowIndex, State.Dataset.Tables(Parent.TableIndex).Columns.IndexOf(c) + 1).Style.WrapText = True
                    ' Columns at zero-based position 5 and beyond (worksheet column F onward) are
                    ' right-aligned. Earlier columns keep the default alignment.
                    If State.Dataset.Tables(Parent.TableIndex).Columns.IndexOf(c) > 4 Then State.Worksheet.Cells(State.RowIndex, State.Dataset.Tables(Parent.TableIndex).Columns.IndexOf(c) + 1).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                End Sub
            End Class

            ''' <summary>
            ''' Maps ColumnIndex to a Type value to count or filter on. The mapping depends on
            ''' State.ReportType, so State must be set first.
            ''' </summary>
            Friend Class SummaryRowState
                Public ColumnIndex As Integer
                Public State As ExcelExportState

                Public Sub New()
                End Sub

                Public Sub New(ByVal other As SummaryRowState)
                    If other IsNot Nothing Then ColumnIndex = other.ColumnIndex
                End Sub

                ''' <summary>
                ''' With ReportType 1, ColumnIndex 0 to 3 gives Type 1 to 4 and anything else gives
                ''' 5. Otherwise, 0 to 2 gives 1 to 3 and anything else gives 4. So ColumnIndex 4
                ''' matches Type 5 under ReportType 1 but Type 4 under ReportType 2.
                ''' </summary>
                Public Function MatchesType1(ByVal s As DataRow) As Boolean
                    Return s.Field(Of Object)("Type") = If(State.ReportType = 1, If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, If(ColumnIndex = 3, 4, 5)))), If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, 4))))
                End Function

                Public Function MatchesType2(ByVal s As DataRow) As Boolean
                    Return s.Field(Of Object)("Type") = If(State.ReportType = 1, If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, If(ColumnIndex = 3, 4, 5)))), If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, 4))))
                End Function

                Public Function MatchesType3(ByVal s As DataRow) As Boolean
                    Return s.Field(Of Object)("Type") = If(State.ReportType = 1, If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, If(ColumnIndex = 3, 4, 5)))), If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, 4))))
                End Function

                Public Function MatchesType4(ByVal s As DataRow) As Boolean
                    Return s.Field(Of Object)("Type") = If(State.ReportType = 1, If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, If(ColumnIndex = 3, 4, 5)))), If(ColumnIndex = 0, 1, If(ColumnIndex = 1, 2, If(ColumnIndex = 2, 3, 4))))
                End Function
            End Class
        End Class
    End Class

    ''' <summary>
    ''' Shared state for the layout whose header sits on row 12 and whose data count is measured
    ''' from row 13.
    ''' </summary>
    Friend Class ExcelReportState
        Public Data As DataSet
        Public Values() As String
        Public RecordCount As Integer
        Public RowIndex As Integer
        Public AlternateValues() As String
        Public Worksheet As ExcelWorksheet
        ''' <summary>
        ''' 0 selects Values for the header row. Any other value selects AlternateValues.
        ''' </summary>
        Public ValueMode As Integer
        Public Form As SYS_IE

        Public Sub New(ByVal other As ExcelReportState)
            If other IsNot Nothing Then
                Data = other.Data
                RecordCount = other.RecordCount
                RowIndex = other.RowIndex
                Worksheet = other.Worksheet
                AlternateValues = other.AlternateValues
                ValueMode = other.ValueMode
                Values = other.Values
                Form = other.Form
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Unlike the per-row updates, this sets the progress value straight to its maximum. It
        ''' fits a final call after the last row, where RowIndex - 13 shows the count written.
        ''' </summary>
        Public Sub UpdateExportLabel()
            Form.lblLoading.Text = "Now exporting " & Form.ProgressValue & " " & RowIndex - 13 & " of " & RecordCount & " records"
            Form.PercentLabel.Text = ((RowIndex - 13) * 100 / RecordCount).ToString("0.##") & " %"
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
        End Sub

        ''' <summary>
        ''' Writes the row-12 header and resets progress for table TableIndex of State.Data. Nested
        ''' writers reach the table index through their Parent.
        ''' </summary>
        Friend Class ColumnWriter
            Public TableIndex As Integer
            Public State As ExcelReportState

            Public Sub New()
            End Sub

            Public Sub New(ByVal other As ColumnWriter)
                If other IsNot Nothing Then TableIndex = other.TableIndex
            End Sub

            ''' <summary>
            ''' Column position n goes to worksheet column n + 1 on row 12, centred and boxed. The
            ''' chosen array needs an entry for every column position.
            ''' </summary>
            Public Sub WriteColumnHeader(ByVal c As DataColumn)
                State.Worksheet.SetValue(12, State.Data.Tables(TableIndex).Columns.IndexOf(c) + 1, If(State.ValueMode = 0, State.Values(State.Data.Tables(TableIndex).Columns.IndexOf(c)), State.AlternateValues(State.Data.Tables(TableIndex).Columns.IndexOf(c))))
                State.Worksheet.Cells(12, State.Data.Tables(TableIndex).Columns.IndexOf(c) + 1).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                State.Worksheet.Cells(12, State.Data.Tables(TableIndex).Columns.IndexOf(c) + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
            End Sub

            Public Sub ResetProgress()
                State.Form.ProgressIndicator.Value = 0
                State.Form.ProgressIndicator.Maximum = State.RecordCount
            End Sub

            Friend Class RowWriter
                Public Row As DataRow
                Public State As ExcelReportState
                Public Parent As ColumnWriter

                Public Sub New(ByVal other As RowWriter)
                    If other IsNot Nothing Then Row = other.Row
                End Sub

                Public Sub New()
                End Sub

                ''' <summary>
                ''' Same counting as the export-state version, but offset by 13. RowIndex 63 with
                ''' RecordCount 100 shows "50 of 100" and "50 %".
                ''' </summary>
                Public Sub UpdateProgress()
                    State.Form.lblLoading.Text = "Now exporting " & State.Form.ProgressValue & " " & State.RowIndex - 13 & " of " & State.RecordCount & " records"
                    State.Form.PercentLabel.Text = ((State.RowIndex - 13) * 100 / State.RecordCount).ToString("0.##") & " %"
                    State.Form.ProgressIndicator.Value += 1
                End Sub

                ''' <summary>
                ''' Writes the value, a thin border and wrap text for one cell at State.RowIndex.
                ''' The alignment is left unchanged, unlike WriteCell.
                ''' </summary>
                Public Sub WriteRowCells(ByVal c As DataColumn)
                    State.Worksheet.SetValue(State.RowIndex, State.Data.Tables(Parent.TableIndex).Columns.IndexOf(c) + 1, Row(c.ColumnName))
                    State.Worksheet.Cells(State.RowIndex, State.Data.Tables(Parent.TableIndex).Columns.IndexOf(c) + 1).Style.Border.BorderAround(ExcelBorderStyle.Thin)
                    State.Worksheet.Cells(State.RowIndex, State.Data.Tables(Parent.TableIndex).Columns.IndexOf(c) + 1).Style.WrapText = True
                End Sub
            End Class

            ''' <summary>
            ''' Reads the value in column ColumnIndex of the parent's table as a Double. This suits
            ''' summing one column across rows.
            ''' </summary>
            Friend Class ColumnValueReader
                Public ColumnIndex As Integer
                Public State As ExcelReportState
                Public Parent As ColumnWriter

                Public Sub New()
                End Sub

                Public Sub New(ByVal other As ColumnValueReader)
                    If other IsNot Nothing Then ColumnIndex = other.ColumnIndex
                End Sub

                Public Function ReadColumnValue1(ByVal row As DataRow) As Double
                    Return Convert.ToDouble(row.Field(Of Object)(State.Data.Tables(Parent.TableIndex).Columns(ColumnIndex)))
                End Function

                Public Function ReadColumnValue2(ByVal row As DataRow) As Double
                    Return Convert.ToDouble(row.Field(Of Object)(State.Data.Tables(Parent.TableIndex).Columns(ColumnIndex)))
                End Function

                Public Function ReadColumnValue3(ByVal row As DataRow) As Double
                    Return Convert.ToDouble(row.Field(Of Object)(State.Data.Tables(Parent.TableIndex).Columns(ColumnIndex)))
                End Function

                Public Function ReadColumnValue4(ByVal row As DataRow) As Double
                    Return Convert.ToDouble(row.Field(Of Object)(State.Data.Tables(Parent.TableIndex).Columns(ColumnIndex)))
                End Function

                Public Function ReadColumnValue5(ByVal row As DataRow) As Double
                    Return Convert.ToDouble(row.Field(Of Object)(State.Data.Tables(Parent.TableIndex).Columns(ColumnIndex)))
                End Function

                Public Function ReadColumnValue6(ByVal row As DataRow) As Double
                    Return Convert.ToDouble(row.Field(Of Object)(State.Data.Tables(Parent.TableIndex).Columns(ColumnIndex)))
                End Function
            End Class

        End Class
    End Class

End Class
