' Imports purchase inventory receipts from two Excel sheets into the database. Reference data from
' a stored procedure, working copies of `_dataSet` tables and the sheet rows all go into one
' `PurchaseInvoiceImportContext`, which the validation predicates, row builders and progress
' callbacks share. The sheets are turned into header and funding rows, then checked in a fixed
' order, and the first failure shows a message and stops the import. Passing rows are marked added
' or modified by the chosen mode and written through three data adapters in sequence, while
' progress updates go to the UI thread through `BeginInvoke`.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits Form

#Region " Import Data "

    ''' <summary>
    ''' Runs the whole import in one pass, and any exception is caught at the end, which ends the
    ''' process and shows its message.
    ''' </summary>
    Sub ImportApInventory()

        Try

            Dim IMP As New PurchaseInvoiceImportContext With {.Form = Me}

            With IMP

                ' The reference set is looked up by table index below. Table 0 is searched with
                ' `{var_id, "Open"}`, table 8 gives the precision settings and table 11 gives the
                ' column list for the built rows.
                .ImportDataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)

                ' Primary keys let `Rows.Find` and key lookups work on these tables. Tables 8 and
                ' 11 get none, and table 10 is keyed on its second column, not its first.
                .ImportDataSet.Tables(0).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(0).Columns(0), .ImportDataSet.Tables(0).Columns(1)}
                .ImportDataSet.Tables(1).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(1).Columns(0)}
                .ImportDataSet.Tables(2).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(2).Columns(0)}
                .ImportDataSet.Tables(3).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(3).Columns(0)}
                .ImportDataSet.Tables(4).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(4).Columns(0)}
                .ImportDataSet.Tables(5).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(5).Columns(0)}
                .ImportDataSet.Tables(6).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(6).Columns(0), .ImportDataSet.Tables(6).Columns(1)}
                .ImportDataSet.Tables(7).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(7).Columns(0)}
                .ImportDataSet.Tables(9).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(9).Columns(0)}
                .ImportDataSet.Tables(10).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(10).Columns(1)}
                .ImportDataSet.Tables(12).PrimaryKey = New DataColumn() {.ImportDataSet.Tables(12).Columns(0), .ImportDataSet.Tables(12).Columns(1)}

                ' Copies keep the schema of the `_dataSet` tables, so `_dataAdapters(0)`, `(1)`
                ' and `(2)` can later write them back in that order.
                .ImportedRecords = _dataSet.Tables(0).Copy
                .FundingRows = _dataSet.Tables(1).Copy
                .VariantTable = _dataSet.Tables(2).Copy
                ' The variant copy is keyed on its second column for lookups during row building.
                .VariantTable.PrimaryKey = New DataColumn() {.VariantTable.Columns(1)}

                .ReceiptRows = ExcelToDatatable(FilePath, "SHEET1") 'SHEET NAME
                .LocationTable = ExcelToDatatable(FilePath, "SHEET2") 'SHEET NAME

                .CurrencyRateRow = Nothing

                ' These are defaults used when table 8 is empty. A row in table 8 replaces only
                ' `ErrorCount`, `CostPrecision` and `FundPrecision`, so `AmountPrecision` and
                ' `RatePrecision` always keep 2 and 6.
                .ErrorCount = 5
                .FundPrecision = 2.0#
                .CostPrecision = 6
                .AmountPrecision = 2.0#

                .RatePrecision = 6

                If .ImportDataSet.Tables(8).Rows.Count > 0 Then
                    .ErrorCount = .ImportDataSet.Tables(8)(0)("int_qty")
                    .CostPrecision = .ImportDataSet.Tables(8)(0)("int_cost")
                    .FundPrecision = .ImportDataSet.Tables(8)(0)("int_amt")
                End If

                ' The extra receipt validation runs only when the config query returns a row.
                .SourceTable = GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, {"T1.var_id", "=", "RECEIVE", "AND", "T1.var_name", "=", "FALSE"}, Nothing, Nothing)

                If .SourceTable.Rows.Count > 0 Then

                    ' The scope collects messages while each sheet row is checked, and any
                    ' non-empty message ends the import before rows are built.
                    Dim IP As New PurchaseInvoiceImportContext.FocValidationScope With {.Importer = IMP, .ValidationMessage = ""}

                    .ReceiptRows.Rows.Cast(Of DataRow).ToList().ForEach(AddressOf IP.ValidateReceipt)

                    If IP.ValidationMessage <> "" Then Exit Sub

                End If

                ' Each entry of SHEET1 and its lines of SHEET2 become rows of ImportedRecords and
                ' FundingRows, in the columns table 11 lists.
                .ReceiptRows.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) AddSheetDocument(IMP.ImportDataSet.Tables(11), r, IMP.LocationTable, IMP.ImportedRecords, IMP.FundingRows, IMP.ImportDataSet.Tables(0), IMP.ImportDataSet.Tables(12), IMP.FundPrecision))

                ' Each check below uses the same pattern: filter with a predicate, map with a
                ' `Select` function, and take the first match. Only the first failing check and
                ' row are reported. Record Number is the zero-based row index plus 2, so the first
                ' data row is reported as 2, and Column Number is the one-based column position.
                Dim DR As DataRow = .ReceiptRows.Rows.Cast(Of DataRow).Where(AddressOf .IsNewEntry).Select(AddressOf SelectPostedEntryRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The entry no: '" & NullOK(DR("Entry No")) & "' is already posted or deleted." & _
                           vbNewLine & "- Column Number: " & .ReceiptRows.Columns.IndexOf("Entry No") + 1 & _
                           vbNewLine & "- Record Number: " & .ReceiptRows.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                .AllowedTypes = {"Purchase Inventory", "Apply to GL Account"}

                DR = .ReceiptRows.Rows.Cast(Of DataRow).Where(AddressOf .IsTypeAllowed).Select(AddressOf SelectTypeRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The type: '" & NullOK(DR("Type")) & "' is not found." & _
                           vbNewLine & "- Column Number: " & .ReceiptRows.Columns.IndexOf("Type") + 1 & _
                           vbNewLine & "- Record Number: " & .ReceiptRows.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                DR = .ReceiptRows.Rows.Cast(Of DataRow).Where(AddressOf .IsUnknownVendor).Select(AddressOf SelectVendorRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The vendor id: '" & NullOK(DR("Vendor ID")) & "' is not found." & _
                           vbNewLine & "- Column Number: " & .ReceiptRows.Columns.IndexOf("Vendor ID") + 1 & _
                           vbNewLine & "- Record Number: " & .ReceiptRows.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                DR = .ReceiptRows.Rows.Cast(Of DataRow).Where(AddressOf .IsUnknownTerm).Select(AddressOf SelectTermRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The term: '" & NullOK(DR("Term")) & "' is not found in Sheet1." & _
                           vbNewLine & "- Column Number: " & .ReceiptRows.Columns.IndexOf("Term") + 1 & _
                           vbNewLine & "- Record Number: " & .ReceiptRows.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                ' SysClass("") is the CLASS setting, read once for the class checks below.
                Dim ClassRequired As Boolean = SysClass("")
                ' When `ClassRequired` is False, rows with a blank Class ID are skipped. For
                ' example, a blank class passes, but an unknown non-blank class fails.
                DR = .ReceiptRows.Rows.Cast(Of DataRow).Where(Function(r) .IsUnknownClass(r) AndAlso (ClassRequired OrElse NullOK(r("Class ID")).Trim <> "")).Select(AddressOf SelectClassRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    ' The query above takes only rows with a class id, or all when ClassRequired.
                    MsgBox("The class id: '" & NullOK(DR("Class ID")) & "' is not found in Sheet1." & _
                           vbNewLine & "- Column Number: " & .ReceiptRows.Columns.IndexOf("Class ID") + 1 & _
                           vbNewLine & "- Record Number: " & .ReceiptRows.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                DR = .LocationTable.Rows.Cast(Of DataRow).Where(AddressOf .IsUnknownLocation).Select(AddressOf SelectLocationRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The location id: '" & NullOK(DR("Location ID")) & "' is not found in Sheet2." & _
                           vbNewLine & "- Column Number : " & .LocationTable.Columns.IndexOf("Location ID") + 1 & _
                           vbNewLine & "- Record Number : " & .LocationTable.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                ' The same class rule as for Sheet1 applies to the detail lines of Sheet2.
                DR = .LocationTable.Rows.Cast(Of DataRow).Where(Function(r) .IsClassMissing(r) AndAlso (ClassRequired OrElse NullOK(r("Class ID")).Trim <> "")).Select(AddressOf SelectDetailClassRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The class id: '" & NullOK(DR("Class ID")) & "' is not found in Sheet2." & _
                           vbNewLine & "- Column Number: " & .LocationTable.Columns.IndexOf("Class ID") + 1 & _
                           vbNewLine & "- Record Number: " & .LocationTable.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                DR = .LocationTable.Rows.Cast(Of DataRow).Where(AddressOf .IsUnknownAccount).Select(AddressOf SelectAccountRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The account id: '" & NullOK(DR("Account ID")) & "' is not found in Sheet2." & _
                           vbNewLine & "- Column Number : " & .LocationTable.Columns.IndexOf("Account ID") + 1 & _
                           vbNewLine & "- Record Number : " & .LocationTable.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                DR = .LocationTable.Rows.Cast(Of DataRow).Where(AddressOf .IsUnknownItem).Select(AddressOf SelectItemRow).FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The item id: '" & NullOK(DR("Item ID")) & "' is not found in Sheet2." & _
                           vbNewLine & "- Column Number : " & .LocationTable.Columns.IndexOf("Item ID") + 1 & _
                           vbNewLine & "- Record Number : " & .LocationTable.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                ' `Distinct` is applied after mapping, but only the first result is used for the
                ' message.
                DR = .LocationTable.Rows.Cast(Of DataRow).Where(AddressOf .IsNewItemUom).Select(AddressOf SelectUomRow).Distinct.FirstOrDefault

                If Not IsNothing(DR) Then
                    MsgBox("The uom id: '" & NullOK(DR("Uom ID")) & "' is not found in Sheet2." & _
                           vbNewLine & "- Column Number : " & .LocationTable.Columns.IndexOf("Uom ID") + 1 & _
                           vbNewLine & "- Record Number : " & .LocationTable.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If

                ' `ImportedCount` and `CurrentIndex` drive the progress display, and the reset is
                ' queued on the UI thread.
                .ImportedCount = .ImportedRecords.Rows.Count
                .CurrentIndex = 1

                BeginInvoke(New UiCallback(AddressOf .ResetProgress))

                ' `AcceptChanges` makes every built row Unchanged, because `SetAdded` and
                ' `SetModified` only accept Unchanged rows. Rows left Unchanged are skipped by the
                ' adapter `Update`.
                .ImportedRecords.AcceptChanges()

                Dim CNT As Integer = 0
                Dim LNO As New List(Of Object)
                Dim PR As PurchaseInvoiceImportContext.ProgressReporter = Nothing

                For Each R1 As DataRow In .ImportedRecords.Rows

                    ' Each reporter is built from the previous one and holds the current row for
                    ' its queued progress update.
                    PR = New PurchaseInvoiceImportContext.ProgressReporter(PR)
                    PR.CurrentVariant = R1
                    PR.Context = IMP

                    BeginInvoke(New UiCallback(AddressOf PR.UpdateProgress))

                    .CurrentIndex += 1

                    ' In update mode, an id with an Open record in table 0 is modified, and any
                    ' other id is added. Every id goes into `LNO` and only additions count in
                    ' `CNT`. For example, with A existing and B new, A is modified, B is added,
                    ' `LNO` is {A, B} and `CNT` is 1.
                    If UpdateModeRadio.Checked Then

                        If Not IsNothing(.ImportDataSet.Tables(0).Rows.Find({R1("var_id"), "Open"})) Then
                            R1.SetModified()
                        Else
                            R1.SetAdded()
                            CNT += 1
                        End If

                        LNO.Add(R1("var_id"))

                    Else

                        ' In insert mode, only new ids are added and listed in `LNO`. An existing
                        ' Open id stays Unchanged, so it is not written, and its funding rows are
                        ' removed through the reporter.
                        If IsNothing(.ImportDataSet.Tables(0).Rows.Find({R1("var_id"), "Open"})) Then
                            R1.SetAdded()
                            LNO.Add(R1("var_id"))
                            CNT += 1
                        Else
                            .FundingRows.Rows.Cast(Of DataRow).Where(AddressOf PR.IsSameVariantId).ToList().ForEach(AddressOf PR.RemoveRow)
                        End If

                    End If

                    ' This pauses one millisecond per row between queued progress updates.
                    Threading.Thread.Sleep(1)

                Next

                ' The progress counters are reset to the funding row count for the second pass.
                .ImportedCount = .FundingRows.Rows.Count
                .CurrentIndex = 1

                BeginInvoke(New UiCallback(AddressOf .ResetProgressBar))

                ' `AcceptChanges` runs before `ReportRowProgress`, so any row state set per row
                ' starts from Unchanged.
                .FundingRows.AcceptChanges()
                .FundingRows.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .ReportRowProgress)

                IsUpdateDatabase = True

                Dim DC As MySqlCommandBuilder

                ' The command builder makes the adapter's insert and update commands from its
                ' select command. The header rows are written first.
                DC = New MySqlCommandBuilder(_dataAdapters(0))
                _dataAdapters(0).Update(.ImportedRecords)
                ' Detail rows for every id in `LNO` are deleted after the header write and before
                ' `_dataAdapters(1)` writes `FundingRows`.
                DeleteTable("dorvolio_ap_in_det", "var_id", "IN", LNO.ToArray)

                DC = New MySqlCommandBuilder(_dataAdapters(1))
                _dataAdapters(1).Update(.FundingRows)

                DC = New MySqlCommandBuilder(_dataAdapters(2))
                ' The variant table is written last of the three adapters.
                _dataAdapters(2).Update(.VariantTable)

                ' Payment status is updated per imported row only after all three adapter writes
                ' finish.
                .ImportedRecords.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .UpdatePaymentStatus)

                BeginInvoke(New UiCallback(AddressOf .ShowFinalProgress))

                ' Closing the form is the last step of a successful import.
                CloseForm("import")

            End With

            ' Leaves before the Catch block on success.
            Exit Sub

        Catch ex As Exception
            ' `EndProcess` runs before the message box, the same order as in the validation
            ' failures.
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
            Exit Sub
        End Try

    End Sub

#End Region


End Class
