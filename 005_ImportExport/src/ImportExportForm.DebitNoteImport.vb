' Imports AP debit notes from two sheets of an Excel workbook into the database.
' ImportApDebitNotes loads lookup tables from a stored procedure and copies the form's entry and
' detail tables. It fills a DebitNoteImportContext, which carries the tables, decimal settings and
' progress counters to its row callbacks. Sheet1 rows are checked for entry status, type, vendor,
' term and class, and Sheet2 rows for location, class, item and unit of measure; the first bad row
' stops the import. Entries that pass are marked added or modified by the chosen mode, their
' detail rows are processed, and both tables are written through the form's data adapters.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Method"
    Public Sub ImportApDebitNotes()
        Try
            Dim dr_find As DataRow
            Dim msg As String()
            Dim int_cost_max_digit As Integer
            Dim conf As New DebitNoteImportContext With {
                .Form = Me
            }
            With conf
                .ImportDataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
                ' Each key set here lets Rows.Find look a row up by those columns. Table 0 is
                ' keyed by two columns, so the Find calls in the loop pass an id together with the
                ' status "Open", and only open entries match. Table 8 gets no key because only its
                ' first row is read.
                .ImportDataSet.Tables(0).PrimaryKey = {.ImportDataSet.Tables(0).Columns(0), .ImportDataSet.Tables(0).Columns(1)}
                .ImportDataSet.Tables(1).PrimaryKey = {.ImportDataSet.Tables(1).Columns(0)}
                .ImportDataSet.Tables(2).PrimaryKey = {.ImportDataSet.Tables(2).Columns(0)}
                .ImportDataSet.Tables(3).PrimaryKey = {.ImportDataSet.Tables(3).Columns(0)}
                .ImportDataSet.Tables(4).PrimaryKey = {.ImportDataSet.Tables(4).Columns(0)}
                .ImportDataSet.Tables(5).PrimaryKey = {.ImportDataSet.Tables(5).Columns(0)}
                .ImportDataSet.Tables(6).PrimaryKey = {.ImportDataSet.Tables(6).Columns(0), .ImportDataSet.Tables(6).Columns(1)}
                .ImportDataSet.Tables(7).PrimaryKey = {.ImportDataSet.Tables(7).Columns(0)}
                .ImportDataSet.Tables(9).PrimaryKey = {.ImportDataSet.Tables(9).Columns(0)}
                ' The import fills and writes copies of the form's tables. Copy brings their
                ' schema along, so the var_status default set below applies to rows added to
                ' EntryTable.
                .EntryTable = _dataSet.Tables(0).Copy
                .DetailTable = _dataSet.Tables(1).Copy
                OrderColumns(.EntryTable, "var_id", "var_type", "var_venid", "var_claid", "var_term", "var_ref", "var_desc", "var_po", "var_create", "var_modify", "dat_create", "dat_modify", "dat_date", "dat_due", "dou_sub", "dou_disper", "dou_disdol", "dou_taxper", "dou_taxdol", "dou_taxper1", "dou_taxdol1", "dou_net", "var_cur", "dou_rate", "dou_rate1", "dou_funsub", "dou_fundisdol", "dou_funtaxdol", "dou_funtaxdol1", "dou_funnet")
                OrderColumns(.DetailTable, "var_id", "var_type", "int_line", "var_jobid", "var_itemid", "txt_desc", "var_locid", "var_claid", "var_uomid", "dou_qty", "dou_cost", "dou_amt", "dou_disper", "dou_disdol", "dou_taxper", "dou_taxdol", "dou_taxper1", "dou_taxdol1", "dou_net", "dou_foc", "tin_vat", "tin_wht", "int_poline", "dou_funcost", "dou_funsub", "dou_fundisdol", "dou_funtaxdol", "dou_funtaxdol1", "dou_funnet")
                .EntryTable.Columns("var_status").DefaultValue = "Open"
                .ExistingTable = ExcelToDatatable(FilePath, "SHEET1")
                .ReceiptTable = ExcelToDatatable(FilePath, "SHEET2")
                .CurrencyRow = Nothing
                .QuantityDecimals = 5
                int_cost_max_digit = 6
                .BaseAmountDecimals = 2
                .CostDecimals = 6
                .AmountDecimals = 2
                .RateDecimals = 6
                ' When this table has a row, it overrides QuantityDecimals, int_cost_max_digit and
                ' BaseAmountDecimals; it does not override CostDecimals, AmountDecimals and
                ' RateDecimals.
                If .ImportDataSet.Tables(8).Rows.Count > 0 Then
                    .QuantityDecimals = .ImportDataSet.Tables(8).Rows(0)("int_qty")
                    int_cost_max_digit = .ImportDataSet.Tables(8).Rows(0)("int_cost")
                    .BaseAmountDecimals = .ImportDataSet.Tables(8).Rows(0)("int_amt")
                End If
                ' AddImportRow runs for every Sheet1 row before any check. Every check below exits
                ' before the first database write, so a rejected file leaves the database
                ' untouched.
                .ExistingTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .AddImportRow)
                dr_find = .ExistingTable.Rows.Cast(Of DataRow).Where(AddressOf .IsNewOpenEntry).Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    ' The column number is the zero-based column index plus 1. The record number
                    ' is the zero-based row index plus 2, so the first data row (index 0) is
                    ' reported as record 2. Every check uses this layout, and only the first
                    ' failing row of the first failing check is reported.
                    msg = {"The entry no: '", NullOK(dr_find("Entry No")), "' is already posted or deleted." & vbNewLine & "- Column Number: ", .ExistingTable.Columns.IndexOf("Entry No") + 1 & vbNewLine & "- Record Number: ", .ExistingTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                .ColumnNames = {"Purchase Inventory"}
                dr_find = .ExistingTable.Rows.Cast(Of DataRow).Where(AddressOf .IsNotExcludedType).Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    msg = {"The type: '", NullOK(dr_find("Type")), "' is not found." & vbNewLine & "- Column Number: ", .ExistingTable.Columns.IndexOf("Type") + 1 & vbNewLine & "- Record Number: ", .ExistingTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                dr_find = .ExistingTable.Rows.Cast(Of DataRow).Where(AddressOf .VendorMissing).Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    msg = {"The vendor id: '", NullOK(dr_find("Vendor ID")), "' is not found." & vbNewLine & "- Column Number: ", .ExistingTable.Columns.IndexOf("Vendor ID") + 1 & vbNewLine & "- Record Number: ", .ExistingTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                dr_find = .ExistingTable.Rows.Cast(Of DataRow).Where(AddressOf .TermMissing).Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    msg = {"The term: '", NullOK(dr_find("Term")), "' is not found in Sheet1." & vbNewLine & "- Column Number: ", .ExistingTable.Columns.IndexOf("Term") + 1 & vbNewLine & "- Record Number: ", .ExistingTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                ' SysClass("") is the CLASS setting, read once for the class checks below.
                Dim ClassRequired As Boolean = SysClass("")
                dr_find = .ExistingTable.Rows.Cast(Of DataRow).Where(AddressOf .ClassMissing).Where(Function(dr) ClassRequired OrElse NullOK(dr("Class ID")).Trim <> "").Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    ' The query above takes only rows with a class id, or all when ClassRequired.
                    msg = {"The class id: '", NullOK(dr_find("Class ID")), "' is not found in Sheet1." & vbNewLine & "- Column Number: ", .ExistingTable.Columns.IndexOf("Class ID") + 1 & vbNewLine & "- Record Number: ", .ExistingTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                dr_find = .ReceiptTable.Rows.Cast(Of DataRow).Where(AddressOf .LocationMissing).Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    msg = {"The location id: '", NullOK(dr_find("Location ID")), "' is not found in Sheet2." & vbNewLine & "- Column Number : ", .ReceiptTable.Columns.IndexOf("Location ID") + 1 & vbNewLine & "- Record Number : ", .ReceiptTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                ' This uses the same class filter as the Sheet1 check, applied here to Sheet2 rows
                ' through ClassMissingForItem.
                dr_find = .ReceiptTable.Rows.Cast(Of DataRow).Where(AddressOf .ClassMissingForItem).Where(Function(dr) ClassRequired OrElse NullOK(dr("Class ID")).Trim <> "").Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    msg = {"The class id: '", NullOK(dr_find("Class ID")), "' is not found in Sheet2." & vbNewLine & "- Column Number: ", .ReceiptTable.Columns.IndexOf("Class ID") + 1 & vbNewLine & "- Record Number: ", .ReceiptTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                dr_find = .ReceiptTable.Rows.Cast(Of DataRow).Where(AddressOf .IsNewPurchaseItem).Select(Function(dr) dr).FirstOrDefault
                If Not IsNothing(dr_find) Then
                    msg = {"The item id: '", NullOK(dr_find("Item ID")), "' is not found in Sheet2." & vbNewLine & "- Column Number : ", .ReceiptTable.Columns.IndexOf("Item ID") + 1 & vbNewLine & "- Record Number : ", .ReceiptTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                dr_find = .ReceiptTable.Rows.Cast(Of DataRow).Where(AddressOf .IsNewItemUom).Select(Function(dr) dr).Distinct.FirstOrDefault
                If Not IsNothing(dr_find) Then
                    msg = {"The uom id: '", NullOK(dr_find("Uom ID")), "' is not found in Sheet2." & vbNewLine & "- Column Number : ", .ReceiptTable.Columns.IndexOf("Uom ID") + 1 & vbNewLine & "- Record Number : ", .ReceiptTable.Rows.IndexOf(dr_find) + 2}
                    MsgBox(String.Concat(msg), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                ' Progress is counted over entries: RecordCount is the number of entry rows, and
                ' CurrentRecord starts at 1 and rises by one per row.
                .RecordCount = .EntryTable.Rows.Count
                .CurrentRecord = 1
                Me.BeginInvoke(New UiCallback(AddressOf .ResetProgress))
                ' AcceptChanges first marks every entry Unchanged, because DataRow.SetAdded and
                ' SetModified throw unless the row is Unchanged. Any entry the loop does not mark
                ' stays Unchanged, and Update will not write it.
                .EntryTable.AcceptChanges()
                Dim addedCount As Integer = 0
                Dim replacedIds As New List(Of Object)
                Dim rowState As DebitNoteImportContext.ProgressRowState = Nothing
                For Each row As DataRow In .EntryTable.Rows
                    ' Each row gets a new state object, chained to the previous one, because
                    ' BeginInvoke runs UpdateProgress later on the UI thread. With one shared
                    ' object, the next row could replace Row before the callback reads it.
                    rowState = New DebitNoteImportContext.ProgressRowState(rowState)
                    rowState.Row = row
                    rowState.Owner = conf
                    Me.BeginInvoke(New UiCallback(AddressOf rowState.UpdateProgress))
                    .CurrentRecord += 1
                    ' In update mode, an id that matches an Open entry is updated and any other id
                    ' is inserted. Every id goes into replacedIds, so its stored detail lines are
                    ' deleted and rewritten. Example: with A open in the system and B absent, A is
                    ' marked modified, B is marked added, and both are replaced.
                    If UpdateModeRadio.Checked Then
                        If Not IsNothing(.ImportDataSet.Tables(0).Rows.Find({rowState.Row("var_id"), "Open"})) Then
                            rowState.Row.SetModified()
                        Else ' if record not exist in system, then insert
                            rowState.Row.SetAdded()
                            addedCount += 1
                        End If
                        replacedIds.Add(rowState.Row("var_id"))
                    Else
                        ' In the other mode, only ids without an Open entry are inserted and
                        ' replaced. For an id that is already open, the entry stays Unchanged and
                        ' its imported detail rows are dropped, so the stored note is left as it
                        ' was. ToList takes a snapshot of the matches first, so RemoveRow does not
                        ' change the collection being enumerated.
                        If IsNothing(.ImportDataSet.Tables(0).Rows.Find({rowState.Row("var_id"), "Open"})) Then ' if open status record not exist in system, then insert
                            rowState.Row.SetAdded()
                            replacedIds.Add(rowState.Row("var_id"))
                            addedCount += 1
                        Else
                            .DetailTable.Rows.Cast(Of DataRow).Where(AddressOf rowState.MatchesVarId).ToList.ForEach(AddressOf rowState.RemoveRow)
                        End If
                    End If
                    Threading.Thread.Sleep(1)
                Next
                ' The progress counters restart, now counting detail rows.
                .RecordCount = .DetailTable.Rows.Count
                .CurrentRecord = 1
                Me.BeginInvoke(New UiCallback(AddressOf .ResetProgressBar))
                ' AcceptChanges commits the removals made in the loop and marks the remaining
                ' detail rows Unchanged before ProcessRow handles each one.
                .DetailTable.AcceptChanges()
                .DetailTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .ProcessRow)
                IsUpdateDatabase = True
                ' The command builder attaches to the adapter and builds its insert, update and
                ' delete commands from the adapter's select command. Update then writes only the
                ' rows of EntryTable whose state has changed.
                Dim Cb As New MySqlCommandBuilder(_dataAdapters(0))
                _dataAdapters(0).Update(.EntryTable)
                ' Old detail lines of the replaced ids are deleted after the entries are saved and
                ' before the detail table is written. A replaced note therefore ends up holding
                ' only the lines written from DetailTable.
                DeleteTable("dorvolio_ap_dn_det", "var_id", "IN", replacedIds.ToArray)

                ' A second builder is attached to the detail adapter, so its Update gets commands
                ' generated for the detail table.
                Cb = New MySqlCommandBuilder(_dataAdapters(1))
                _dataAdapters(1).Update(.DetailTable)
                ' Final progress is queued on the UI thread before the form closes with the
                ' "import" argument.
                Me.BeginInvoke(New UiCallback(AddressOf .ShowFinalProgress))
                CloseForm("import")
            End With
        Catch ex As Exception
            ' Any exception from loading, checking or saving ends the process first and then shows
            ' its message.
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

#End Region

End Class
