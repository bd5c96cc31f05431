' Imports entries from two Excel sheets into MySQL. First it loads the reference tables from a
' stored procedure, reads SHEET1 and SHEET2, and passes each Sheet1 row to the context's
' ImportInvoice. Next it checks both sheets against the reference data, stopping at the first bad
' row with a message giving the column and record. It then decides which headers are inserted or
' updated and which stored detail lines get replaced. Last, it writes headers, deletes old lines
' and writes lines inside one transaction. A CreditNoteImportContext holds the shared tables,
' decimal settings and progress counters, and supplies the predicates and row handlers used along
' the way.
Imports MySql.Data.MySqlClient
Imports CustomClass

Partial Public Class SYS_IE
    Inherits Form

    Sub ImportArCashEntries()
        ' Never assigned in this method, so it stays False.
        Dim isCancelled As Boolean
        ' Carried across loop iterations, so each new ImportRow is built from the one before it;
        ' the first is built from Nothing.
        Dim importRow As CreditNoteImportContext.ImportRow = Nothing
        Try
            Dim context As New CreditNoteImportContext()
            context.Owner = Me
            ' The DataSet is addressed only by table index below; table 8 holds the decimal
            ' settings and gets no key.
            context.Database = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString())
            With context.Database
                ' Rows.Find needs a primary key, or it throws. The two-column key on table 0 is
                ' what lets the header lookups in the main loop find an entry by its id together
                ' with "Open".
                .Tables(0).PrimaryKey = {.Tables(0).Columns(0), .Tables(0).Columns(1)}
                .Tables(1).PrimaryKey = {.Tables(1).Columns(0)}
                .Tables(2).PrimaryKey = {.Tables(2).Columns(0)}
                .Tables(3).PrimaryKey = {.Tables(3).Columns(0)}
                .Tables(4).PrimaryKey = {.Tables(4).Columns(0)}
                .Tables(5).PrimaryKey = {.Tables(5).Columns(0)}
                .Tables(6).PrimaryKey = {.Tables(6).Columns(0), .Tables(6).Columns(1)}
                .Tables(7).PrimaryKey = {.Tables(7).Columns(0)}
                .Tables(9).PrimaryKey = {.Tables(9).Columns(0)}
                .Tables(10).PrimaryKey = {.Tables(10).Columns(0)}
                .Tables(11).PrimaryKey = {.Tables(11).Columns(0)}
            End With
            ' Copy duplicates schema and data, so the header and line edits below never touch the
            ' rows held in _dataSet itself.
            context.InvoiceTable = _dataSet.Tables(0).Copy()
            context.FundTable = _dataSet.Tables(1).Copy()
            OrderColumns(context.InvoiceTable, "var_id", "var_type", "var_cusid", "var_empid", "var_pricecode", "var_claid", "var_term", "var_ref", "var_desc", "var_po", "var_so", "var_shipid", "var_shipaddr", "var_create", "var_modify", "dat_create", "dat_modify", "dat_date", "dat_due", "dou_sub", "dou_disper", "dou_disdol", "dou_taxper", "dou_taxdol", "dou_taxper1", "dou_taxdol1", "dou_net", "var_cur", "dou_rate", "dou_rate1", "dou_funsub", "dou_fundisdol", "dou_funtaxdol", "dou_funtaxdol1", "dou_funnet")
            OrderColumns(context.FundTable, "var_id", "int_line", "var_accid", "var_itemid", "txt_desc", "var_locid", "var_claid", "var_uomid", "dou_qty", "dou_price", "dou_comprice", "dou_amt", "dou_disper", "dou_disdol", "dou_taxper", "dou_taxdol", "dou_taxper1", "dou_taxdol1", "dou_net", "dou_foc", "tin_vat", "tin_wht", "int_lineno", "dou_funprice", "dou_funsub", "dou_fundisdol", "dou_funtaxdol", "dou_funtaxdol1", "dou_funnet")
            ' Header rows created without a status get "Open", the same status the existing-entry
            ' lookups search for.
            context.InvoiceTable.Columns("var_status").DefaultValue = "Open"
            context.AuxiliaryTable = ExcelToDatatable(FilePath, "SHEET1")
            context.LineSourceTable = ExcelToDatatable(FilePath, "SHEET2")

            ' These defaults hold unless table 8 has a row; LocalAmountDecimals and
            ' ExchangeRateDecimals are never overridden here.
            context.CurrencyRow = Nothing
            context.QuantityDecimals = 5
            context.BaseAmountDecimals = 2.0
            context.PriceDecimals = 6
            context.LocalAmountDecimals = 2.0
            context.ExchangeRateDecimals = 6

            ' Only the first row of table 8 is read; the Count check ensures ElementAtOrDefault(0)
            ' returns a row, not Nothing.
            If context.Database.Tables(8).Rows.Count > 0 Then
                context.QuantityDecimals = context.Database.Tables(8).AsEnumerable().ElementAtOrDefault(0)("int_qty")
                context.PriceDecimals = context.Database.Tables(8).AsEnumerable().ElementAtOrDefault(0)("int_price")
                context.BaseAmountDecimals = context.Database.Tables(8).AsEnumerable().ElementAtOrDefault(0)("int_amt")
            End If

            ' ToList takes a snapshot of the Sheet1 rows, and ImportInvoice runs on each of them
            ' before any validation, so the checks below see the sheets after that step.
            context.AuxiliaryTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf context.ImportInvoice)

            If isCancelled Then
                EndProcess()
                Exit Sub
            End If

            Dim InvalidRow As DataRow

            '#################################### Check Data ####################################

            ' Check Entry No
            InvalidRow = context.AuxiliaryTable.Rows.Cast(Of DataRow)().
                Where(AddressOf context.IsEntryNew).Select(Function(x) x).FirstOrDefault()

            ' Each check reports only the first failing row. Column is the zero-based index plus 1
            ' and record is the row index plus 2. For example, "Entry No" at index 3 in the first
            ' data row (index 0) is reported as column 4, record 2.
            If Not IsNothing(InvalidRow) Then
                MsgBox("The entry no: '" & NullOK(InvalidRow.Item("Entry No")) & "' is already posted or deleted." & vbNewLine &
                       "- Column Number: " & CStr(context.AuxiliaryTable.Columns.IndexOf("Entry No") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.AuxiliaryTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                ' EndProcess runs before leaving so the form is restored even though nothing was
                ' written.
                EndProcess()
                Exit Sub
            End If

            ' Check Item Type
            context.ExcludedTypes = {"General Item Sale", "Apply to GL Account"}
            ' IsTypeAllowed is evaluated after ExcludedTypes is set, so the two listed type names
            ' are in place when each row is tested.
            InvalidRow = context.AuxiliaryTable.Rows.Cast(Of DataRow)().
               Where(AddressOf context.IsTypeAllowed).Select(Function(x) x).FirstOrDefault()

            If Not IsNothing(InvalidRow) Then
                MsgBox("The type: '" & NullOK(InvalidRow.Item("Type")) & "' is not found." & vbNewLine &
                       "- Column Number: " & CStr(context.AuxiliaryTable.Columns.IndexOf("Type") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.AuxiliaryTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Customer
            InvalidRow = context.AuxiliaryTable.Rows.Cast(Of DataRow)().
                Where(AddressOf context.IsCustomerMissing).Select(Function(x) x).FirstOrDefault()

            If Not IsNothing(InvalidRow) Then
                MsgBox("The customer id: '" & NullOK(InvalidRow.Item("Customer ID")) & "' is not found." & vbNewLine &
                       "- Column Number: " & CStr(context.AuxiliaryTable.Columns.IndexOf("Customer ID") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.AuxiliaryTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Employee
            InvalidRow = context.AuxiliaryTable.Rows.Cast(Of DataRow)().
               Where(AddressOf context.IsEmployeeMissing).Select(Function(x) x).FirstOrDefault()

            ' Rows for which IsEmployeeMissing returns True are reported here.
            If Not IsNothing(InvalidRow) Then
                MsgBox("The employee id: '" & NullOK(InvalidRow.Item("Employee ID")) & "' is not found." & vbNewLine &
                       "- Column Number: " & CStr(context.AuxiliaryTable.Columns.IndexOf("Employee ID") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.AuxiliaryTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Price Code
            InvalidRow = context.AuxiliaryTable.Rows.Cast(Of DataRow)().
               Where(AddressOf context.IsPriceCodeMissing).Select(Function(x) x).FirstOrDefault()

            If Not IsNothing(InvalidRow) Then
                MsgBox("The price code: '" & NullOK(InvalidRow.Item("Price Code")) & "' is not found." & vbNewLine &
                       "- Column Number: " & CStr(context.AuxiliaryTable.Columns.IndexOf("Price Code") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.AuxiliaryTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Class
            ' SysClass("") is the CLASS setting, read once for the class checks below.
            Dim ClassRequired As Boolean = SysClass("")
            ' With ClassRequired False, a row whose Class ID is blank or spaces is skipped even
            ' when IsClassMissing flags it. With it True, every flagged row fails.
            InvalidRow = context.AuxiliaryTable.Rows.Cast(Of DataRow)().
              Where(Function(x) context.IsClassMissing(x) AndAlso (ClassRequired OrElse NullOK(x.Item("Class ID")).Trim <> "")).Select(Function(x) x).FirstOrDefault()

            If Not IsNothing(InvalidRow) Then
                ' The query above takes only rows with a class id, or all when ClassRequired. The Sheet2 class
                ' check does the same.
                MsgBox("The class id: '" & NullOK(InvalidRow.Item("Class ID")) & "' is not found in Sheet1." & vbNewLine &
                       "- Column Number: " & CStr(context.AuxiliaryTable.Columns.IndexOf("Class ID") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.AuxiliaryTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Term
            InvalidRow = context.AuxiliaryTable.Rows.Cast(Of DataRow)().
            Where(AddressOf context.IsTermMissing).Select(Function(x) x).FirstOrDefault()

            ' The term check is the last Sheet1 check; the location, class, account, item and uom
            ' checks that follow read Sheet2.
            If Not IsNothing(InvalidRow) Then
                MsgBox("The term: '" & NullOK(InvalidRow.Item("Term")) & "' is not found in Sheet1." & vbNewLine &
                       "- Column Number: " & CStr(context.AuxiliaryTable.Columns.IndexOf("Term") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.AuxiliaryTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Location
            InvalidRow = context.LineSourceTable.Rows.Cast(Of DataRow)().
             Where(AddressOf context.IsLocationMissing).Select(Function(x) x).FirstOrDefault()

            ' Location ID is the first column checked on Sheet2; the record number uses the same
            ' +2 offset against LineSourceTable's rows.
            If Not IsNothing(InvalidRow) Then
                MsgBox("The location id: '" & NullOK(InvalidRow.Item("Location ID")) & "' is not found in Sheet2." & vbNewLine &
                       "- Column Number : " & CStr(context.LineSourceTable.Columns.IndexOf("Location ID") + 1) & vbNewLine &
                       "- Record Number : " & CStr(context.LineSourceTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Class
            InvalidRow = context.LineSourceTable.Rows.Cast(Of DataRow)().
             Where(Function(x) context.IsClassMissing(x) AndAlso (ClassRequired OrElse NullOK(x.Item("Class ID")).Trim <> "")).Select(Function(x) x).FirstOrDefault()

            If Not IsNothing(InvalidRow) Then
                MsgBox("The class id: '" & NullOK(InvalidRow.Item("Class ID")) & "' is not found in Sheet2." & vbNewLine &
                       "- Column Number: " & CStr(context.LineSourceTable.Columns.IndexOf("Class ID") + 1) & vbNewLine &
                       "- Record Number: " & CStr(context.LineSourceTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Account
            InvalidRow = context.LineSourceTable.Rows.Cast(Of DataRow)().
                Where(AddressOf context.IsAccountMissing).Select(Function(x) x).FirstOrDefault()

            ' Rows for which IsAccountMissing returns True are reported here.
            If Not IsNothing(InvalidRow) Then
                MsgBox("The account id: '" & NullOK(InvalidRow.Item("Account ID")) & "' is not found in Sheet2." & vbNewLine &
                       "- Column Number : " & CStr(context.LineSourceTable.Columns.IndexOf("Account ID") + 1) & vbNewLine &
                       "- Record Number : " & CStr(context.LineSourceTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Check Item
            InvalidRow = context.LineSourceTable.Rows.Cast(Of DataRow)().
                       Where(AddressOf context.IsItemMissing).Select(Function(x) x).FirstOrDefault()

            ' Rows for which IsItemMissing returns True are reported here.
            If Not IsNothing(InvalidRow) Then
                MsgBox("The item id: '" & NullOK(InvalidRow.Item("Item ID")) & "' is not found in Sheet2." & vbNewLine &
                       "- Column Number : " & CStr(context.LineSourceTable.Columns.IndexOf("Item ID") + 1) & vbNewLine &
                       "- Record Number : " & CStr(context.LineSourceTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ' Check UOM
            InvalidRow = context.LineSourceTable.Rows.Cast(Of DataRow)().
                        Where(AddressOf context.IsItemUomMissing).Select(Function(x) x).Distinct().FirstOrDefault()

            ' Rows for which IsItemUomMissing returns True are reported here, with the same column
            ' and record arithmetic as the other Sheet2 checks.
            If Not IsNothing(InvalidRow) Then
                MsgBox("The uom id: '" & NullOK(InvalidRow.Item("Uom ID")) & "' is not found in Sheet2." & vbNewLine &
                       "- Column Number : " & CStr(context.LineSourceTable.Columns.IndexOf("Uom ID") + 1) & vbNewLine &
                       "- Record Number : " & CStr(context.LineSourceTable.Rows.IndexOf(InvalidRow) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            '#################################### ########## ####################################

            context.RecordCount = context.InvoiceTable.Rows.Count()
            ' The progress counter for each phase starts at 1, and RecordCount is set just before
            ' it to that phase's row total.
            context.ImportedCount = 1
            ' BeginInvoke queues the callback on the form's thread and returns without waiting.
            BeginInvoke(New UiCallback(AddressOf context.ResetProgress))
            ' SetAdded and SetModified throw unless a row is Unchanged, so every header row is
            ' accepted first to make the state changes in the loop legal.
            context.InvoiceTable.AcceptChanges()

            Dim addedCount As Integer = 0
            Dim replacedIds As New List(Of Object)
            For Each Row As DataRow In context.InvoiceTable.Rows
                ' A fresh ImportRow each pass means every queued AdvanceProgress callback is bound
                ' to its own instance and not to one changed later.
                importRow = New CreditNoteImportContext.ImportRow(importRow)
                importRow.VariableRow = Row
                importRow.Importer = context

                BeginInvoke(New UiCallback(AddressOf importRow.AdvanceProgress))
                context.ImportedCount += 1

                ' In update mode, an entry with no open header is added and an existing open one
                ' is overwritten. Either way its id goes to replacedIds, so its stored lines are replaced.
                If UpdateModeRadio.Checked Then
                    ' The lookup is by the header's var_id with status "Open". A header that is
                    ' posted or deleted under the same id does not match, so it is treated as new.
                    If IsNothing(context.Database.Tables(0).Rows.Find({Row("var_id"), "Open"})) Then
                        Row.SetAdded()
                        addedCount += 1
                    Else
                        Row.SetModified()
                    End If
                    replacedIds.Add(Row("var_id"))
                Else
                    ' Outside update mode, an existing open entry is left Unchanged, so the
                    ' adapter skips its header, and its id is not added to replacedIds, so its
                    ' stored lines are not deleted.
                    If IsNothing(context.Database.Tables(0).Rows.Find({Row("var_id"), "Open"})) Then
                        Row.SetAdded()
                        replacedIds.Add(Row("var_id"))
                        addedCount += 1
                    Else
                        ' The file's lines for that existing entry, picked out by
                        ' IsSameVariableId, are each handed to RemoveRow.
                        context.FundTable.Rows.Cast(Of DataRow).Where(AddressOf importRow.IsSameVariableId).ToList.ForEach(AddressOf importRow.RemoveRow)
                    End If

                End If

                ' Sleeps one millisecond per header, giving the queued progress callbacks time to
                ' run.
                Threading.Thread.Sleep(1)
            Next

            ' The counters are reset for the second phase, which walks the line rows.
            context.RecordCount = context.FundTable.Rows.Count()
            context.ImportedCount = 1
            BeginInvoke(New UiCallback(AddressOf context.ResetProgressBar))
            ' All line rows are accepted before AddImportedRow sees them, so their row states
            ' start over from Unchanged.
            context.FundTable.AcceptChanges()
            context.FundTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf context.AddImportedRow)

            IsUpdateDatabase = True
            ' The headers, the deletes and the new lines are written in one transaction: if a later
            ' step throws, the scope is left without Complete, so the headers written are undone
            ' and the old lines come back.
            Using Scope As New Transactions.TransactionScope()
                Dim cb As MySqlCommandBuilder
                ' The command builder supplies the insert, update and delete commands that Update
                ' needs; it must exist before Update is called.
                cb = New MySqlCommandBuilder(_dataAdapters(0))
                ' Added rows are sent as inserts and modified rows as updates, while Unchanged
                ' rows are skipped.
                _dataAdapters(0).Update(context.InvoiceTable)

                ' Stored lines are deleted for every id in replacedIds after the headers are saved and before
                ' the lines are written. This keeps rewritten entries from keeping their old lines
                ' next to the new ones.
                DeleteTable("dorvolio_ar_cn_det", "var_id", "IN", replacedIds.ToArray)

                ' A separate builder is made for the line adapter, since its commands depend on
                ' that adapter's own select.
                cb = New MySqlCommandBuilder(_dataAdapters(1))
                _dataAdapters(1).Update(context.FundTable)
                ' Complete marks the scope to commit when it is disposed at End Using; without it
                ' the scope rolls back.
                Scope.Complete()
            End Using
            ' The final progress update and the form close happen only after the transaction is
            ' disposed.
            BeginInvoke(New UiCallback(AddressOf context.ShowFinalProgress))
            CloseForm("import")

        Catch ex As Exception
            ' An exception thrown inside the Using leaves the scope uncompleted, so its work is
            ' rolled back before the error message is shown.
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

End Class
