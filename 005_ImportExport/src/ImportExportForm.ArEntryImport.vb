' Imports accounts-receivable entries from two sheets of an Excel file into the database. Sheet1
' carries customer, employee, price code, class and term columns, and Sheet2 carries location,
' class, account, item and uom columns. ImportArEntries loads lookup tables through a stored
' procedure, passes each Sheet1 row to a SaleInvoiceImportContext, then stops the whole import at
' the first row that fails a check, reporting its column and record number. If every check passes,
' it marks each header copy as added or modified against the open entries already stored, and
' writes headers and then lines through MySqlCommandBuilder-backed adapters. Progress goes to the
' form through BeginInvoke; every early exit calls EndProcess, while success ends in CloseForm.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The steps run in a fixed order: read the settings and lookups, run the per-row import,
    ''' validate both sheets, mark header row states, then write. Each check reads tables that the
    ''' earlier steps filled.
    ''' </summary>
    Public Sub ImportArEntries()
        Try
            ' One context object holds all shared state. The predicates passed with AddressOf are
            ' its instance methods, so they read the tables and settings assigned to it here.
            Dim ThreadFunction As New SaleInvoiceImportContext
            ThreadFunction.Owner = Me
            ' The primary keys below are set before any lookup because DataRowCollection.Find
            ' needs a key on the table it searches.
            ThreadFunction.DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' Table 0 gets a two-column key, so the Find calls in the header loop must pass two
            ' values, an id and "Open", in key-column order.
            ThreadFunction.DataSet.Tables(0).PrimaryKey = {ThreadFunction.DataSet.Tables(0).Columns(0), ThreadFunction.DataSet.Tables(0).Columns(1)}
            ThreadFunction.DataSet.Tables(1).PrimaryKey = {ThreadFunction.DataSet.Tables(1).Columns(0)}
            ThreadFunction.DataSet.Tables(2).PrimaryKey = {ThreadFunction.DataSet.Tables(2).Columns(0)}
            ThreadFunction.DataSet.Tables(3).PrimaryKey = {ThreadFunction.DataSet.Tables(3).Columns(0)}
            ThreadFunction.DataSet.Tables(4).PrimaryKey = {ThreadFunction.DataSet.Tables(4).Columns(0)}
            ThreadFunction.DataSet.Tables(5).PrimaryKey = {ThreadFunction.DataSet.Tables(5).Columns(0)}
            ThreadFunction.DataSet.Tables(6).PrimaryKey = {ThreadFunction.DataSet.Tables(6).Columns(0), ThreadFunction.DataSet.Tables(6).Columns(1)}
            ThreadFunction.DataSet.Tables(7).PrimaryKey = {ThreadFunction.DataSet.Tables(7).Columns(0)}
            ' Table 8 is given no key; only its first row is read, as settings.
            ThreadFunction.DataSet.Tables(9).PrimaryKey = {ThreadFunction.DataSet.Tables(9).Columns(0)}
            ThreadFunction.DataSet.Tables(10).PrimaryKey = {ThreadFunction.DataSet.Tables(10).Columns(0)}
            ThreadFunction.DataSet.Tables(11).PrimaryKey = {ThreadFunction.DataSet.Tables(11).Columns(0)}
            ' Copy duplicates the schema and rows, so the row-state changes and default values
            ' applied later affect only these copies, not the source tables.
            ThreadFunction.HeaderTable = _dataSet.Tables(0).Copy
            ThreadFunction.AccountsTable = _dataSet.Tables(1).Copy
            OrderColumns(ThreadFunction.HeaderTable, "var_id", "var_type", "var_cusid", "var_empid", "var_pricecode", "var_claid", "var_term", "var_ref", "var_desc", "var_po", "var_so", "var_shipid", "var_shipaddr", "var_prefix", "var_create", "var_modify", "dat_create", "dat_modify", "dat_date", "dat_due", "dou_sub", "dou_disper", "dou_disdol", "dou_taxper", "dou_taxdol", "dou_taxper1", "dou_taxdol1", "dou_net", "var_cur", "dou_rate", "dou_rate1", "dou_funsub", "dou_fundisdol", "dou_funtaxdol", "dou_funtaxdol1", "dou_funnet")
            OrderColumns(ThreadFunction.AccountsTable, "var_id", "int_line", "var_itemid", "txt_desc", "var_locid", "var_claid", "var_uomid", "dou_qty", "dou_price", "dou_comprice", "dou_amt", "dou_disper", "dou_disdol", "dou_taxper", "dou_taxdol", "dou_taxper1", "dou_taxdol1", "dou_net", "dou_foc", "tin_vat", "tin_wht", "int_poline", "dou_funprice", "dou_funsub", "dou_fundisdol", "dou_funtaxdol", "dou_funtaxdol1", "dou_funnet")
            ' Any header row added to the copy without an explicit status starts as "Open". This
            ' matters because the existence checks below look entries up by the pair (id, "Open").
            ThreadFunction.HeaderTable.Columns("var_status").DefaultValue = "Open"
            ' Both sheets come from the same file; rows from Sheet1 feed the per-row import and
            ' the header checks, and rows from Sheet2 feed the line checks.
            ThreadFunction.LineTable = ExcelToDatatable(FilePath, "SHEET1")
            ThreadFunction.EntriesTable = ExcelToDatatable(FilePath, "SHEET2")
            ThreadFunction.CurrentRow = Nothing
            ' These are fallbacks. If table 8 has no rows they stay in force, e.g. ErrorCount 5
            ' and DefaultPrice 6.
            ThreadFunction.ErrorCount = 5
            ThreadFunction.RateDecimals = 2
            ThreadFunction.DefaultPrice = 6
            ThreadFunction.AmountDecimals = 2
            ThreadFunction.DefaultRate = 6
            ' Only three values are overridden from the first settings row: int_qty, int_price and
            ' int_amt. AmountDecimals and DefaultRate always keep the values set above.
            If ThreadFunction.DataSet.Tables(8).Rows.Count > 0 Then
                ThreadFunction.ErrorCount = ThreadFunction.DataSet.Tables(8)(0)("int_qty")
                ThreadFunction.DefaultPrice = ThreadFunction.DataSet.Tables(8)(0)("int_price")
                ThreadFunction.RateDecimals = ThreadFunction.DataSet.Tables(8)(0)("int_amt")
            End If

            '---------------- Excel Sheet 1 ---------------------
            ThreadFunction.LineTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ThreadFunction.ImportEntry)

            ' HasErrors is read only after every Sheet1 row has gone through ImportEntry, so the
            ' check covers the whole sheet; this path shows no message of its own.
            If ThreadFunction.HasErrors Then
                EndProcess()
                Return
            End If

            ' Each check below keeps only the first row its predicate flags, so one run reports at
            ' most one problem.
            Dim dr = ThreadFunction.LineTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsNewOpenEntry).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                ' IndexOf is zero-based. A flagged row at index 0 in a table whose column sits at
                ' index 3 is reported as Column Number 4, Record Number 2.
                MsgBox("The entry no: '" & NullOK(dr("Entry No")) & "' is already posted or deleted." & vbNewLine & _
                       "- Column Number: " & ThreadFunction.LineTable.Columns.IndexOf("Entry No") + 1 & vbNewLine & _
                       "- Record Number: " & ThreadFunction.LineTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            '---------------- Excel Sheet 1 ---------------------


            '----------------- Excel Sheet1 and Database --------------
            ThreadFunction.ColumnNames = {"General Item Sale", "Apply to GL Account"}
            ' ColumnNames is assigned just before this check runs, so IsTypeIncluded sees these
            ' two strings whenever it is called here.
            dr = ThreadFunction.LineTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsTypeIncluded).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The type: '" & NullOK(dr("Type")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ThreadFunction.LineTable.Columns.IndexOf("Type") + 1 & vbNewLine & _
                       "- Record Number: " & ThreadFunction.LineTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If
            '----------------- Excel Sheet1 and Database --------------


            '----------------- Database ------------------------
            dr = ThreadFunction.LineTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsCustomerMissing).Select(Function(p) p).FirstOrDefault
            ' The customer, employee and price code checks run in this order, so a row with
            ' several bad ids is reported only for the first one found.
            If Not IsNothing(dr) Then
                MsgBox("The customer id: '" & NullOK(dr("Customer ID")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ThreadFunction.LineTable.Columns.IndexOf("Customer ID") + 1 & vbNewLine & _
                       "- Record Number: " & ThreadFunction.LineTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            dr = ThreadFunction.LineTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsEmployeeMissing).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The employee id: '" & NullOK(dr("Employee ID")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ThreadFunction.LineTable.Columns.IndexOf("Employee ID") + 1 & vbNewLine & _
                       "- Record Number: " & ThreadFunction.LineTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            dr = ThreadFunction.LineTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsPriceCodeMissing).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The price code: '" & NullOK(dr("Price Code")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ThreadFunction.LineTable.Columns.IndexOf("Price Code") + 1 & vbNewLine & _
                       "- Record Number: " & ThreadFunction.LineTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            '----------------- Database ------------------------

            '----------------- Excel Sheet 1 --------------------------
            ' SysClass("") is the CLASS setting, read once for the class checks below.
            Dim ClassRequired As Boolean = SysClass("")
            ' When ClassRequired is False, a row whose Class ID trims to "" is skipped even if
            ' IsClassMissing flags it. A non-blank id such as "X1" that IsClassMissing flags still
            ' stops the import.
            dr = ThreadFunction.LineTable.Rows.Cast(Of DataRow).Where(Function(p) ThreadFunction.IsClassMissing(p) AndAlso (ClassRequired OrElse NullOK(p("Class ID")).Trim <> "")).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                ' The query above takes only rows with a class id, or all when ClassRequired.
                MsgBox("The class id: '" & NullOK(dr("Class ID")) & "' is not found in Sheet1." & vbNewLine & _
                          "- Column Number: " & ThreadFunction.LineTable.Columns.IndexOf("Class ID") + 1 & vbNewLine & _
                          "- Record Number: " & ThreadFunction.LineTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            dr = ThreadFunction.LineTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsTermMissing).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The term: '" & NullOK(dr("Term")) & "' is not found in Sheet1." & vbNewLine & _
                       "- Column Number: " & ThreadFunction.LineTable.Columns.IndexOf("Term") + 1 & vbNewLine & _
                       "- Record Number: " & ThreadFunction.LineTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If
            '----------------- Excel Sheet 1 --------------------------

            '----------------- Excel Sheet 2 --------------------------
            dr = ThreadFunction.EntriesTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsLocationMissing).Select(Function(p) p).FirstOrDefault
            ' The Sheet2 checks run only after all of Sheet1 has passed; they use the same
            ' first-match-then-stop pattern.
            If Not IsNothing(dr) Then
                MsgBox("The location id: '" & NullOK(dr("Location ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & ThreadFunction.EntriesTable.Columns.IndexOf("Location ID") + 1 & vbNewLine & _
                       "- Record Number : " & ThreadFunction.EntriesTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            ' This applies the same ClassRequired rule as the Sheet1 class check, but to line
            ' rows.
            dr = ThreadFunction.EntriesTable.Rows.Cast(Of DataRow).Where(Function(p) ThreadFunction.IsLineClassMissing(p) AndAlso (ClassRequired OrElse NullOK(p("Class ID")).Trim <> "")).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The class id: '" & NullOK(dr("Class ID")) & "' is not found in Sheet2." & vbNewLine & _
                          "- Column Number: " & ThreadFunction.EntriesTable.Columns.IndexOf("Class ID") + 1 & vbNewLine & _
                          "- Record Number: " & ThreadFunction.EntriesTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            dr = ThreadFunction.EntriesTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsAccountMissing).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The account id: '" & NullOK(dr("Account ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & ThreadFunction.EntriesTable.Columns.IndexOf("Account ID") + 1 & vbNewLine & _
                       "- Record Number : " & ThreadFunction.EntriesTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            dr = ThreadFunction.EntriesTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsItemMissing).Select(Function(p) p).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The item id: '" & NullOK(dr("Item ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & ThreadFunction.EntriesTable.Columns.IndexOf("Item ID") + 1 & vbNewLine & _
                       "- Record Number : " & ThreadFunction.EntriesTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If

            ' Distinct compares DataRow references, so the row it returns first is the same row
            ' FirstOrDefault would pick without it.
            dr = ThreadFunction.EntriesTable.Rows.Cast(Of DataRow).Where(AddressOf ThreadFunction.IsItemUomMissing).Select(Function(p) p).Distinct.FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The uom id: '" & NullOK(dr("Uom ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & ThreadFunction.EntriesTable.Columns.IndexOf("Uom ID") + 1 & vbNewLine & _
                       "- Record Number : " & ThreadFunction.EntriesTable.Rows.IndexOf(dr) + 2, vbExclamation, AppMsg)
                EndProcess()
                Return
            End If
            '----------------- Excel Sheet 2 --------------------------

            ThreadFunction.RecordCount = ThreadFunction.HeaderTable.Rows.Count
            ' RecordCount and EndIndex are reset before each progress phase. Header rows are
            ' counted from 1 and EndIndex is increased once per header.
            ThreadFunction.EndIndex = 1
            ' BeginInvoke queues the callback on the form's UI thread and returns without waiting,
            ' so the label may update after the loop has moved on.
            BeginInvoke(New UiCallback(AddressOf ThreadFunction.ResetProgress))

            ' SetAdded and SetModified throw unless a row is Unchanged, so every header copy is
            ' committed first. Rows that the loop does not mark stay Unchanged, and Update skips
            ' them.
            ThreadFunction.HeaderTable.AcceptChanges()
            Dim i = 0
            Dim List As New List(Of Object)
            Dim RowState As SaleInvoiceImportContext.ImportRowState = Nothing
            For Each HeaderRow As DataRow In ThreadFunction.HeaderTable.Rows
                ' Each ImportRowState is built from the previous one; the first one receives
                ' Nothing.
                RowState = New SaleInvoiceImportContext.ImportRowState(RowState)
                RowState.VarRow = HeaderRow
                RowState.Owner = ThreadFunction
                BeginInvoke(New UiCallback(AddressOf RowState.ReportProgress))
                ThreadFunction.EndIndex += 1

                ' In update mode, an id found as an open entry becomes an UPDATE and any other id
                ' becomes an INSERT. Every id is added to the list either way.
                If UpdateModeRadio.Checked Then
                    ' The lookup goes to the unmodified DataSet table 0, not the header copy, so
                    ' it matches entries that already exist in the database result.
                    If Not IsNothing(ThreadFunction.DataSet.Tables(0).Rows.Find({RowState.VarRow("var_id"), "Open"})) Then
                        RowState.VarRow.SetModified()
                    Else
                        RowState.VarRow.SetAdded()
                        i += 1
                    End If

                    ' List collects the ids whose stored lines are handed to DeleteTable below; i
                    ' counts only the headers marked as added.
                    List.Add(RowState.VarRow("var_id"))
                Else
                    ' In insert-only mode an id that already exists as an open entry is not
                    ' written. Its header stays Unchanged, and its line rows are removed from
                    ' AccountsTable so they are not written either.
                    If IsNothing(ThreadFunction.DataSet.Tables(0).Rows.Find({RowState.VarRow("var_id"), "Open"})) Then
                        RowState.VarRow.SetAdded()
                        List.Add(RowState.VarRow("var_id"))
                        i += 1
                    Else
                        ThreadFunction.AccountsTable.Rows.Cast(Of DataRow).Where(AddressOf RowState.MatchesVarIdIgnoreCase).ToList.ForEach(AddressOf RowState.RemoveRow)
                    End If
                End If
                ' The thread sleeps 1 ms per header, so 500 headers add at least about half a
                ' second to the loop.
                Threading.Thread.Sleep(1)
            Next
            ThreadFunction.RecordCount = ThreadFunction.AccountsTable.Rows.Count
            ThreadFunction.EndIndex = 1
            BeginInvoke(New UiCallback(AddressOf ThreadFunction.ResetProgressBar))

            ' This commits everything pending on the line table, including rows removed in the
            ' loop. Every row still present is Unchanged before AdvanceProgress walks it, and
            ' Update writes only rows left Added, Modified or Deleted.
            ThreadFunction.AccountsTable.AcceptChanges()
            ThreadFunction.AccountsTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ThreadFunction.AdvanceProgress)

            IsUpdateDatabase = True
            ' Constructing the builder links it to the adapter so it can supply INSERT and UPDATE
            ' commands from the adapter's select. The variable itself is not read again.
            Dim Cb As New MySqlCommandBuilder(_dataAdapters(0))
            ' Headers are written before DeleteTable runs and before the lines are written; the
            ' line table's Update comes last.
            _dataAdapters(0).Update(ThreadFunction.HeaderTable)
            ' DeleteTable receives the id list collected in the loop, so it covers both added and
            ' modified entries in update mode, and only added entries in insert mode.
            DeleteTable("dorvolio_ar_in_det", "var_id", "IN", List.ToArray)

            Cb = New MySqlCommandBuilder(_dataAdapters(1))
            ' A second builder is linked to the line adapter before the lines are written, in the
            ' same way as for the headers.
            _dataAdapters(1).Update(ThreadFunction.AccountsTable)

            BeginInvoke(New UiCallback(AddressOf ThreadFunction.FinishProgressLabel))
            ' CloseForm runs only after both Update calls have returned without throwing.
            CloseForm("import")
        Catch ex As Exception
            ' Any exception from the lookups, sheet reads or writes ends here, and EndProcess runs
            ' before the message, as on every other early exit.
            EndProcess()
            MsgBox("Error: " & ex.Message, vbCritical, AppMsg)
        End Try
    End Sub

End Class
