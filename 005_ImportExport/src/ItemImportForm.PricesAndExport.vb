' Supports the item import and export form with small helper objects whose methods are handed as
' delegates to ForEach, Where, Max and BeginInvoke, each object carrying its state in public
' fields. Import helpers mark staged rows as added or modified against existing keys, turn the
' price and unit columns of one source row into several rows of the form's Data tables, and post
' progress text to the UI thread. Export helpers write headers and cells to an EPPlus worksheet,
' and ProcessedCount against TotalRecords drives both the progress labels and the export row
' number. ResetProgress is expected before the per-row updates, which fill the bar one step at a
' time, and CompleteProgress is expected after them.
Imports System.Threading
Imports OfficeOpenXml
Imports CustomClass

Partial Public Class SYS_IE_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Several names share one value: Import3, Import and IMP are all 0, and EXP and Export are
    ''' both 1, so any of them can be used for the same choice.
    ''' </summary>
    Enum IMP_EXP
        Import3 = 0
        EXP = 1
        Import = 0
        IMP = 0
        Export = 1
    End Enum

    ''' <summary>
    ''' Both names are 0, so a comparison cannot tell ItemImport from MT_ITE.
    ''' </summary>
    Enum FORM_NAME
        ItemImport = 0
        MT_ITE = 0
    End Enum
End Class

Partial Class SYS_IE_ITE
    Partial Friend Class ExportArguments
        Partial Friend Class AssemblyImportBatch

            Friend Class AssemblyComponentMatcher
                Public AssemblyRow As DataRow

                ''' <summary>
                ''' True when the row's var_id equals the assembly row's "Assembly Item ID", both
                ''' compared through NullOK.
                ''' </summary>
                Function MatchesAssemblyItem(r1 As DataRow) As Boolean
                    Return NullOK(r1("var_id")) = NullOK(AssemblyRow("Assembly Item ID"))
                End Function
            End Class

            ''' <summary>
            ''' Classifies one staged variant row by its four-part key. When R_1 is checked, a key
            ''' already in Data.Tables(0) becomes an update and a new key becomes an insert.
            ''' Otherwise only new keys are inserted, and rows with existing keys keep their current
            ''' state. SetAdded and SetModified throw unless the row is Unchanged, and Rows.Find
            ''' needs a matching primary key on that table.
            ''' </summary>
            Sub ProcessVariantRow(r As DataRow)
                ' The progress update is only queued for the UI thread, so it can run after the
                ' counter below has moved on.
                Me.Owner.OwnerForm.BeginInvoke(New MethodInvoker(AddressOf UpdateProgress))
                ProcessedCount += 1
                If Me.Owner.OwnerForm.R_1.Checked Then
                    If Not IsNothing(Data.Tables(0).Rows.Find(New Object() {r("var_id"), r("var_itemid"), r("var_uomid_ass"), r("var_uomid")})) Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    If IsNothing(Data.Tables(0).Rows.Find(New Object() {r("var_id"), r("var_itemid"), r("var_uomid_ass"), r("var_uomid")})) Then
                        r.SetAdded()
                    End If
                End If
                ' Pauses about a millisecond per row, which leaves room for the queued UI updates
                ' and also adds that time for each row.
                Thread.Sleep(1)
            End Sub
        End Class

        Friend Class PriceImport
            Public ExistingPrices As DataTable
            Public PriceTable As DataTable
            Public SourceData As DataSet
            Public PriceColumnNames As List(Of String)
            Public TotalRecords As Integer
            Public ProcessedCount As Integer
            Public Owner As ExportArguments

            ''' <summary>
            ''' Keeps the columns from index 4 on, so the first four columns are excluded.
            ''' </summary>
            Function IsValueColumn(c As DataColumn) As Boolean
                Return PriceTable.Columns.IndexOf(c) > 3
            End Function

            Function ItemMissing(r As DataRow) As Boolean
                Return IsNothing(SourceData.Tables(1).Rows.Find(r("Item ID")))
            End Function

            Function ItemUomMissing(r As DataRow) As Boolean
                ' The Item ID is turned into a string so that it matches the key type of
                ' Tables(2).
                Return IsNothing(SourceData.Tables(2).Rows.Find(New Object() {r("Item ID").ToString, r("UOM Code")}))
            End Function

            Function UomCodeMissing(s As String) As Boolean
                Return IsNothing(SourceData.Tables(3).Rows.Find(s))
            End Function

            Function CurrencyMissing(r As DataRow) As Boolean
                Return IsNothing(SourceData.Tables(4).Rows.Find(r("Currency Code")))
            End Function

            Sub ImportPriceRow(r As DataRow)
                Dim holder As New PriceRowHolder
                holder.SourceRow = r
                Dim writer As New PriceRowHolder.PriceColumnWriter
                writer.Importer = Me
                writer.RowHolder = holder
                writer.NextId = CInt(Owner.OwnerForm.Data.Tables(5).Rows.Cast(Of DataRow)().Where(AddressOf writer.MatchesItemId).Max(New Func(Of DataRow, Object)(AddressOf SYS_IE_ITE.GetLineNumber3)) + 1)
                PriceColumnNames.ForEach(AddressOf writer.WritePriceColumn)
            End Sub

            ''' <summary>
            ''' The bar is cleared before its Maximum is changed. Later calls to UpdateProgress then
            ''' add one step for each counted record.
            ''' </summary>
            Sub ResetProgress()
                Me.Owner.OwnerForm.ImportProgressBar.Value = 0
                Me.Owner.OwnerForm.ImportProgressBar.Maximum = TotalRecords
            End Sub

            ''' <summary>
            ''' Follows the same added or modified rule as the variant rows, keyed on id, price
            ''' code, UOM and currency in SourceData.Tables(0).
            ''' </summary>
            Sub ProcessPriceRow(r As DataRow)
                Me.Owner.OwnerForm.BeginInvoke(New MethodInvoker(AddressOf UpdateProgress))
                ProcessedCount += 1
                If Me.Owner.OwnerForm.R_1.Checked Then
                    If Not IsNothing(SourceData.Tables(0).Rows.Find(New Object() {r("var_id"), r("var_pricecode"), r("var_uomid"), r("var_cur")})) Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    If IsNothing(SourceData.Tables(0).Rows.Find(New Object() {r("var_id"), r("var_pricecode"), r("var_uomid"), r("var_cur")})) Then
                        r.SetAdded()
                    End If
                End If
                Thread.Sleep(1)
            End Sub

            ''' <summary>
            ''' The text shows ProcessedCount minus one, and "/" divides as floating point. For
            ''' example, ProcessedCount 51 of 200 gives 50*100/200, shown as "25 %", and 2 of 3
            ''' shows "33.33 %". Value += 1 throws ArgumentOutOfRangeException once it would pass
            ''' Maximum.
            ''' </summary>
            Sub UpdateProgress()
                Me.Owner.OwnerForm.lblLoading.Text = "Now importing " & Me.Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalRecords & " records"
                Me.Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalRecords).ToString("0.##") & " %"
                Me.Owner.OwnerForm.ImportProgressBar.Value += 1
            End Sub

            ''' <summary>
            ''' Sets the bar straight to Maximum, so it ends full even if some step updates are
            ''' still queued.
            ''' </summary>
            Sub CompleteProgress()
                Me.Owner.OwnerForm.lblLoading.Text = "Now importing " & Me.Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalRecords & " records"
                Me.Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalRecords).ToString("0.##") & " %"
                Me.Owner.OwnerForm.ImportProgressBar.Value = Me.Owner.OwnerForm.ImportProgressBar.Maximum
            End Sub

            Friend Class PriceRowHolder
                Public SourceRow As DataRow

                Friend Class PriceColumnWriter
                    Public NextId As Integer
                    Public RowHolder As PriceRowHolder
                    Public Importer As PriceImport

                    Function MatchesItemId(r1 As DataRow) As Boolean
                        Return NullOK(r1("var_id")) = NullOK(RowHolder.SourceRow("Item ID"))
                    End Function

                    ''' <summary>
                    ''' Writes one price line to Tables(5), using the column name s as the price
                    ''' code and its cell as the value. A history row with the current time goes to
                    ''' Tables(6) only when no price exists for the key or the stored dou_price
                    ''' differs. Each call uses up one line number.
                    ''' </summary>
                    Sub WritePriceColumn(s As String)
                        Importer.Owner.OwnerForm.Data.Tables(5).Rows.Add(RowHolder.SourceRow("Item ID"), s, RowHolder.SourceRow("UOM Code"), RowHolder.SourceRow("Currency Code"), NextId, RowHolder.SourceRow(s))
                        Dim existing As DataRow = Importer.ExistingPrices.Rows.Find(New Object() {RowHolder.SourceRow("Item ID"), s, RowHolder.SourceRow("UOM Code"), RowHolder.SourceRow("Currency Code")})
                        If IsNothing(existing) Then
                            Importer.Owner.OwnerForm.Data.Tables(6).Rows.Add(RowHolder.SourceRow("Item ID"), s, RowHolder.SourceRow("UOM Code"), RowHolder.SourceRow("Currency Code"), Now, RowHolder.SourceRow(s))
                        ElseIf ToDoubleNoRound(RowHolder.SourceRow(s)) <> existing("dou_price") Then
                            Importer.Owner.OwnerForm.Data.Tables(6).Rows.Add(RowHolder.SourceRow("Item ID"), s, RowHolder.SourceRow("UOM Code"), RowHolder.SourceRow("Currency Code"), Now, RowHolder.SourceRow(s))
                        End If
                        NextId += 1
                    End Sub
                End Class
            End Class
        End Class

        Friend Class AccountImporter
            Public UomTable As DataTable
            Public UomData As DataSet
            Public ColumnNames As List(Of String)
            Public TotalRecords As Integer
            Public ProcessedCount As Integer
            Public Owner As ExportArguments

            ''' <summary>
            ''' Keeps the columns from index 2 on, so the first two columns are excluded.
            ''' </summary>
            Function IsUomColumn(c As DataColumn) As Boolean
                Return UomTable.Columns.IndexOf(c) > 1
            End Function

            ''' <summary>
            ''' Each listed column name is tried as a unit code, and names that do not resolve are
            ''' skipped by the writer.
            ''' </summary>
            Sub WriteUomRowValues(r As DataRow)
                Dim writer As New UomColumnWriter
                writer.SourceRow = r
                writer.Importer = Me
                ColumnNames.ForEach(AddressOf writer.WriteUomColumn)
            End Sub

            Sub ResetProgress()
                Me.Owner.OwnerForm.ImportProgressBar.Value = 0
                Me.Owner.OwnerForm.ImportProgressBar.Maximum = TotalRecords
            End Sub

            ''' <summary>
            ''' Uses the same added or modified rule as the price rows, keyed on int_id and var_num
            ''' in UomData.Tables(10).
            ''' </summary>
            Sub ImportUomRow(r As DataRow)
                Me.Owner.OwnerForm.BeginInvoke(New MethodInvoker(AddressOf UpdateProgress))
                ProcessedCount += 1
                If Me.Owner.OwnerForm.R_1.Checked Then
                    If Not IsNothing(UomData.Tables(10).Rows.Find(New Object() {r("int_id"), r("var_num")})) Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    If IsNothing(UomData.Tables(10).Rows.Find(New Object() {r("int_id"), r("var_num")})) Then
                        r.SetAdded()
                    End If
                End If
                Thread.Sleep(1)
            End Sub

            Sub UpdateProgress()
                Me.Owner.OwnerForm.lblLoading.Text = "Now importing " & Me.Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalRecords & " records"
                Me.Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalRecords).ToString("0.##") & " %"
                Me.Owner.OwnerForm.ImportProgressBar.Value += 1
            End Sub

            Sub CompleteProgress()
                Me.Owner.OwnerForm.lblLoading.Text = "Now importing " & Me.Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalRecords & " records"
                Me.Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalRecords).ToString("0.##") & " %"
                Me.Owner.OwnerForm.ImportProgressBar.Value = Me.Owner.OwnerForm.ImportProgressBar.Maximum
            End Sub

            Friend Class UomColumnWriter
                Public SourceRow As DataRow
                Public Importer As AccountImporter

                ''' <summary>
                ''' Looks the column name up in UomData.Tables(9). When found, it adds a row to
                ''' Data.Tables(7) with that row's first field, the fixed tag "MT_ITE", the item id
                ''' and the cell value. Otherwise nothing is written.
                ''' </summary>
                Sub WriteUomColumn(s As String)
                    Dim uomRow As DataRow = Importer.UomData.Tables(9).Rows.Find(s)
                    If Not IsNothing(uomRow) Then
                        Importer.Owner.OwnerForm.Data.Tables(7).Rows.Add(uomRow(0), "MT_ITE", SourceRow("Item ID"), SourceRow(s))
                    End If
                End Sub
            End Class
        End Class
    End Class
End Class

Partial Class SYS_IE_ITE
    Friend Class SheetFilter
        Public TableName As String

        ''' <summary>
        ''' Schema rows list sheets with a trailing dollar sign, so TableName "Items" matches
        ''' "Items$".
        ''' </summary>
        Function MatchesSheet(r As DataRow) As Boolean
            Return r("TABLE_NAME") = TableName & "$"
        End Function
    End Class
End Class

Partial Class SYS_IE_ITE
    ''' <summary>
    ''' ProcessedCount is also the worksheet row number for data cells. Row 1 holds the headers, so
    ''' ProcessedCount minus one is the number of data rows written.
    ''' </summary>
    Friend Class ExportJob
        Public ExportData As DataSet
        Public TotalRecords As Integer
        Public ProcessedCount As Integer
        Public Owner As SYS_IE_ITE

        Sub CompleteExportProgress()
            Me.Owner.lblLoading.Text = "Now exporting " & Me.Owner.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalRecords & " records"
            Me.Owner.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalRecords).ToString("0.##") & " %"
            Me.Owner.ImportProgressBar.Value = Me.Owner.ImportProgressBar.Maximum
        End Sub

        Friend Class ExportSheet
            Public TableIndex As Integer

            Friend Class ExcelSheetWriter
                Public Worksheet As ExcelWorksheet
                Public Exporter As ExportJob
                Public Sheet As ExportSheet

                ''' <summary>
                ''' EPPlus cells are 1-based, so a column at index 0 is written to column 1 of row 1
                ''' with a double bottom border and centred text.
                ''' </summary>
                Sub WriteHeaderCell(c As DataColumn)
                    Worksheet.SetValue(1, Exporter.ExportData.Tables(Sheet.TableIndex).Columns.IndexOf(c) + 1, c.ColumnName)
                    Worksheet.Cells(1, Exporter.ExportData.Tables(Sheet.TableIndex).Columns.IndexOf(c) + 1).Style.Border.Bottom.Style = Style.ExcelBorderStyle.Double
                    Worksheet.Cells(1, Exporter.ExportData.Tables(Sheet.TableIndex).Columns.IndexOf(c) + 1).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                End Sub

                Sub ResetProgress()
                    Me.Exporter.Owner.ImportProgressBar.Value = 0
                    Me.Exporter.Owner.ImportProgressBar.Maximum = Me.Exporter.TotalRecords
                End Sub

                Friend Class ExcelRowWriter
                    Public SourceRow As DataRow
                    Public Exporter As ExportJob
                    Public Sheet As ExportSheet
                    Public SheetWriter As ExcelSheetWriter

                    ''' <summary>
                    ''' Repeats the import progress arithmetic with "exporting" text, reading the
                    ''' shared counters of the export job.
                    ''' </summary>
                    Sub UpdateProgress()
                        Me.Exporter.Owner.lblLoading.Text = "Now exporting " & Me.Exporter.Owner.ProgressValue & " " & Me.Exporter.ProcessedCount - 1 & " of " & Me.Exporter.TotalRecords & " records"
                        Me.Exporter.Owner.PercentLabel.Text = (((Me.Exporter.ProcessedCount - 1) * 100) / Me.Exporter.TotalRecords).ToString("0.##") & " %"
                        Me.Exporter.Owner.ImportProgressBar.Value += 1
                    End Sub

                    ''' <summary>
                    ''' Writes to the row given by ProcessedCount, so the counter must be advanced
                    ''' before the row's cells are written. Values are read by column name, which
                    ''' lets the DataTable column order decide the sheet column.
                    ''' </summary>
                    Sub WriteCell(c As DataColumn)
                        Me.SheetWriter.Worksheet.SetValue(Me.Exporter.ProcessedCount, Me.Exporter.ExportData.Tables(Me.Sheet.TableIndex).Columns.IndexOf(c) + 1, SourceRow(c.ColumnName))
                    End Sub
                End Class
            End Class
        End Class
    End Class
End Class

Partial Class SYS_IE_ITE
    Friend Class ExcelHeaderMapper
        Public HeaderRow As DataRow

        Sub ApplyHeaderName(c As DataColumn)
            ' Each column takes the text of its own cell in HeaderRow; an empty cell keeps the
            ' column's current name. Two columns with the same
            ' header text raise DuplicateNameException.
            If Not IsDBNull(HeaderRow(c.ColumnName)) Then c.ColumnName = HeaderRow(c.ColumnName)
        End Sub

        ''' <summary>
        ''' Keeps rows whose first cell is not empty after NullOK and that are not the header row
        ''' itself. Because "And" does not short-circuit, both tests always run.
        ''' </summary>
        Function IsNotHeaderRow(r As DataRow) As Boolean
            Return NullOK(r(0)) <> "" And Not r Is HeaderRow
        End Function
    End Class
End Class

Partial Class SYS_IE_ITE
    Friend Class CloseRequest
        Public OperationName As String
        Public Dialog As SYS_IE_ITE

        ''' <summary>
        ''' DialogResult is set before Close, so a caller waiting on ShowDialog reads OK.
        ''' </summary>
        Sub ShowCompletion()
            MsgBox("The " & OperationName & " is completed successfully!", MsgBoxStyle.Information, AppMsg)
            Me.Dialog.DialogResult = Windows.Forms.DialogResult.OK
            Me.Dialog.Close()
        End Sub
    End Class
End Class
