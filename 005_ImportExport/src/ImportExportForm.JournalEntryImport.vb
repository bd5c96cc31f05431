' Imports a general-ledger journal from an Excel workbook. Sheet1 rows carry entry number, source
' and currency, and Sheet2 rows carry account lines with class, debit, credit and signed amount.
' ImportGlJournalEntries loads lookup tables from a stored procedure and checks both sheets in a
' fixed order, stopping at the first bad row with a message naming its column and spreadsheet row.
' Rows that pass go to FillJournals; then headers are marked for insert or update by the chosen
' mode, and detail rows are marked for insert. Headers, a delete of the affected entries' old
' detail lines and the new detail lines are written in one transaction, and progress goes to the
' UI thread through BeginInvoke.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports System.Threading
Imports System.Windows.Forms.VisualStyles

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Import GL Journal Entry"
    Public Sub ImportGlJournalEntries()
        Try
            ' The lookup set comes from one stored procedure call. Its tables get primary keys
            ' next so that Rows.Find works on them.
            Dim LookupData As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' The journal table is keyed on id plus status, so Find({id, "Open"}) succeeds only
            ' for an entry that exists and is still open.
            LookupData.Tables(0).PrimaryKey = {LookupData.Tables(0).Columns(0), LookupData.Tables(0).Columns(1)}
            LookupData.Tables(1).PrimaryKey = {LookupData.Tables(1).Columns(0)}
            LookupData.Tables(2).PrimaryKey = {LookupData.Tables(2).Columns(0)}
            LookupData.Tables(3).PrimaryKey = {LookupData.Tables(3).Columns(0)}
            LookupData.Tables(4).PrimaryKey = {LookupData.Tables(4).Columns(0)}
            ' - Copy To Prevent The Changes
            Dim GlRows As DataTable = _dataSet.Tables(0).Copy
            Dim SourceEntries As DataTable = _dataSet.Tables(1).Copy
            ' Both sheets are read from the same workbook. Sheet1 supplies Entry No, Source and
            ' Currency ID, and Sheet2 supplies Account ID, Class ID, Debit, Credit, Ord Amount and
            ' Rate.
            Dim TransactionLines As DataTable = ExcelToDatatable(FilePath, "SHEET1")
            Dim ItemLines As DataTable = ExcelToDatatable(FilePath, "SHEET2")
            Dim SkippedCount As Integer = 2
            ' Starts at 2 and is replaced at the base-currency step by that currency's amount
            ' setting. CheckDrCr and the balance check capture this variable, so they use the
            ' updated value.
            Dim DecimalPlaces As Integer = 2
            ' The checks below, on the sheets and the lookup set (0 journals by id and status,
            ' 1 classes, 2 accounts, 3 currencies, 4 decimal places).
            Dim ValidatePostDelJE = Function(x As DataRow, Column As String) LookupData.Tables(0).Rows.Cast(Of DataRow).Any(Function(j) NullOK(j(0)) = NullOK(x(Column))) AndAlso IsNothing(LookupData.Tables(0).Rows.Find({x(Column), "Open"}))
            ' A row from a table with a Currency ID column is looked up in the currencies table;
            ' any other row has its Account ID looked up in the accounts table. True means found.
            Dim ValidateCurrency = Function(x As DataRow) If(x.Table.Columns.Contains("Currency ID"), LookupData.Tables(3).Rows.Find(x("Currency ID")), LookupData.Tables(2).Rows.Find(x("Account ID"))) IsNot Nothing
            Dim ValidateVar = Function(x As DataRow) x.Table.Columns.Contains("tin_default") AndAlso ToBoolean(x("tin_default"))
            ' True means the class id was not found. Whether that is an error is decided by the
            ' class check further down.
            Dim ValidateClsID = Function(x As DataRow) IsNothing(LookupData.Tables(1).Rows.Find(x("Class ID")))
            ' Flags a line when both sides are nonzero or either side is negative. For example,
            ' Debit 50 with Credit 0 passes, 50 with 50 is flagged, and Debit -5 is flagged.
            Dim CheckDrCr = Function(x As DataRow) (ToDouble(x("Debit"), DecimalPlaces) <> 0 AndAlso ToDouble(x("Credit"), DecimalPlaces) <> 0) OrElse ToDouble(x("Debit"), DecimalPlaces) < 0 OrElse ToDouble(x("Credit"), DecimalPlaces) < 0
            ' The list holds the same DataRow objects as the sheet, so the entry-number rewrite
            ' further down reads values as they stand at that moment.
            Dim PostedJE As List(Of DataRow) = TransactionLines.Rows.Cast(Of DataRow).ToList

            '----------------------------------------------------------------------------------------------------------------------
            ' Validate The Excel Sheets
            '----------------------------------------------------------------------------------------------------------------------
            Dim dr As DataRow

            ' - Check Posted/ Deleted Entry No 
            dr = (From x As DataRow In TransactionLines.Rows Where ValidatePostDelJE(x, "Entry No") Select x).FirstOrDefault
            If Not IsNothing(dr) Then
                ' Row indexes start at 0 and spreadsheet row 1 holds the headers, so the first
                ' data row is reported as record 2.
                MsgBox("The entry no: '" & NullOK(dr("Entry No")) & "' is already posted or deleted." & vbCrLf &
                       "- Column Number: " & TransactionLines.Columns.IndexOf("Entry No") + 1 & vbCrLf &
                       "- Record Number: " & TransactionLines.Rows.IndexOf(dr) + 2, vbExclamation + vbOKOnly, AppMsg)
                ' Nothing has been written to the database yet, so leaving here needs no rollback.
                EndProcess()
                Exit Sub
            End If

            ' - The Source GL-JE Import
            '   Then Add to The GL-JE, Period is From Journal Entry
            '   No Need To Add The Period To The List 
            Dim ExcludedSources As String() = {"GL-JE"}
            ' True only for a Source in the list, so every Sheet1 row must carry "GL-JE" or the
            ' import stops.
            Dim ValidateSource = Function(x As DataRow) ExcludedSources.Contains(NullOK(x("Source")))

            ' - Validate The Source Column
            dr = (From x As DataRow In TransactionLines.Rows Where ValidateSource(x) = False Select x).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The source: '" & NullOK(dr("Source")) & "' is not found." & vbCrLf &
                       "- Column Number: " & TransactionLines.Columns.IndexOf("Source") + 1 & vbCrLf &
                       "- Record Number: " & TransactionLines.Rows.IndexOf(dr) + 2, vbExclamation + vbOKOnly, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' - Validate Currency ID
            '   In the Excel Sheet
            dr = (From x As DataRow In TransactionLines.Rows Where ValidateCurrency(x) = False Select x).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The currency id: '" & NullOK(dr("Currency ID")) & "' is not found in Sheet1." & vbCrLf &
                       "- Column Number : " & TransactionLines.Columns.IndexOf("Currency ID") + 1 & vbCrLf &
                       "- Record Number : " & TransactionLines.Rows.IndexOf(dr) + 2, vbExclamation + vbOKOnly, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' - Validate Account ID
            '   In the Account Sheet
            dr = (From x As DataRow In ItemLines.Rows Where ValidateCurrency(x) = False Select x).FirstOrDefault()
            ' When Sheet2 has no Currency ID column, ValidateCurrency falls back to the accounts
            ' table, so this step checks each Account ID.
            If Not IsNothing(dr) Then
                MsgBox("The account id: '" & NullOK(dr("Account ID")) & "' is not found in Sheet2." & vbCrLf &
                       "- Column Number : " & ItemLines.Columns.IndexOf("Account ID") + 1 & vbCrLf &
                       "- Record Number : " & ItemLines.Rows.IndexOf(dr) + 2, vbExclamation + vbOKOnly, AppMsg)
                EndProcess()
                Exit Sub
            End If

            Dim BaseCurrency As String = "USD"
            ' Collects the account currencies of all Sheet2 lines sharing this line's entry
            ' number, ignoring blanks and the base currency. The lambda captures BaseCurrency, so
            ' it sees the value set just below.
            Dim OneFrgCurrencyInSheet2 = Function(x As DataRow) ItemLines.Rows.Cast(Of DataRow).Where(Function(y) NullOK(y("Entry No")) = NullOK(x("Entry No"))).Select(Function(y) NullOK(If(LookupData.Tables(2).Rows.Find(y("Account ID")), LookupData.Tables(2).NewRow)("var_cur")).ToUpper).Where(Function(c) c <> "" AndAlso c <> BaseCurrency).Distinct.Count > 1
            ' The first currency row marked as default replaces "USD" as the base currency. Its
            ' row in table 4 supplies the decimal places.
            dr = (From x As DataRow In LookupData.Tables(3).Rows Where ValidateVar(x)).FirstOrDefault
            If Not IsNothing(dr) Then
                BaseCurrency = NullOK(dr("var_id")).ToUpper
                Dim drRate = LookupData.Tables(4).Rows.Find(dr("var_id"))
                If Not IsNothing(drRate) Then DecimalPlaces = drRate("int_amt")
            End If

            ' - Only One Foreign Currency In Each Entry
            '   In Each Sheet1 Side
            '   In Each Sheet2 Side
            dr = (From x As DataRow In ItemLines.Rows Where OneFrgCurrencyInSheet2(x) Select x).FirstOrDefault
            ' For example, an entry whose accounts are in EUR, EUR and the base currency leaves
            ' {EUR} and passes. EUR and GBP leave two currencies and are flagged.
            If Not IsNothing(dr) Then
                MsgBox("Only one foreign currency is allowed per journal entry." & vbCrLf &
                       "The journal entry '" & NullOK(dr("Entry No")) & "' have more than one currency in Sheet2." & vbCrLf &
                       "- Column Number : " & ItemLines.Columns.IndexOf("Account ID") + 1 & vbCrLf &
                       "- Record Number : " & ItemLines.Rows.IndexOf(dr) + 2, vbExclamation + vbOKOnly, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' - Validate Class ID                 
            ' SysClass("") is the CLASS setting, read once for the class checks below.
            Dim ClassRequired As Boolean = SysClass("")
            dr = (From x As DataRow In ItemLines.Rows Where ValidateClsID(x) AndAlso (ClassRequired OrElse NullOK(x("Class ID")).Trim <> "") Select x).FirstOrDefault
            If Not IsNothing(dr) Then
                ' The query above takes only rows with a class id, or all when ClassRequired.
                MsgBox("The class id: '" & NullOK(dr("Class ID")) & "' is not found in Sheet2." & vbCrLf &
                       "- Column Number: " & ItemLines.Columns.IndexOf("Class ID") + 1 & vbCrLf &
                       "- Record Number: " & ItemLines.Rows.IndexOf(dr) + 2, vbExclamation + vbOKOnly, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ' - Debit And Credit Can Not Be Zero At Same Time
            ' - Debit or Credit Can Not Be Less Then Zero
            dr = (From x As DataRow In ItemLines.Rows Where CheckDrCr(x) Select x).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("1. Debit and Credit can not be the same amount." & vbCrLf &
                       "2. Debit or Credit can not smaller than zero." & vbCrLf &
                       " - Column Number : " & ItemLines.Columns.IndexOf("Entry No") + 1 & vbCrLf &
                       " - Record Number : " & ItemLines.Rows.IndexOf(dr) + 2, vbExclamation + vbOKOnly, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' - Validate Is Balance  
            Dim Res = ItemLines.AsEnumerable.GroupBy(Function(x) x("Entry No")).Select(Function(g) New With {.Grp = g.FirstOrDefault, .OrdAmount = g.Sum(Function(y) CDbl(y("Ord Amount"))), .Rate = g.Average(Function(y) CDbl(y("Rate")))})
            ' With 2 decimal places, a sum of 0.004 rounds to 0 and passes, while 100 against
            ' -99.99 leaves 0.01 and is flagged. A non-numeric amount makes CDbl throw, which goes
            ' to the Catch.
            Dim IsBalance = (From x In Res Where Math.Round(x.OrdAmount, DecimalPlaces) <> 0 Select x).FirstOrDefault
            If Not IsNothing(IsBalance) Then
                MsgBox("The transaction is not in balance. Please make sure the total amount in the debit column equals the total amount in the credit column." & vbCrLf &
                       "- Column Number : " & ItemLines.Columns.IndexOf("Debit") + 1 & vbCrLf &
                       "- Record Number : " & ItemLines.Rows.IndexOf(IsBalance.Grp) + 2, vbExclamation + vbOKOnly, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ' Each Sheet1 row whose entry is not open takes the entry number of the first Sheet1
            ' row with the same currency.
            TransactionLines.Rows.Cast(Of DataRow).ToList.ForEach(Sub(x)
                                                                      Dim curid = CStr(x("Currency ID")).ToUpper
                                                                      Dim Podrs = LookupData.Tables(0).Rows.Find({x("Entry No"), "Open"})
                                                                      If IsNothing(Podrs) Then
                                                                          ' For example, new rows A (USD, entry 10) and B
                                                                          ' (USD, entry 11): A finds itself and keeps 10, and
                                                                          ' B finds A and becomes 10, so both share one entry.
                                                                          x("Entry No") = PostedJE.Where(Function(y) CStr(y("Currency ID")).ToUpper = curid).Select(Function(y) y("Entry No")).FirstOrDefault
                                                                      End If
                                                                  End Sub)

            '----------------------------------------------------------------------------------------------------------------------
            ' Mark The Journal Entry Rows To Add Or Update
            '----------------------------------------------------------------------------------------------------------------------

            FillJournals(GlRows, SourceEntries, TransactionLines, ItemLines)
            ' The header count taken after FillJournals sets the progress bar total.
            Dim TotalRecords As Integer = GlRows.Rows.Count
            Dim ProcessedRecords As Integer = 1
            Me.BeginInvoke(New ProgressCallback(Sub() ResetProgress(TotalRecords)))
            ' SetAdded and SetModified throw unless a row is Unchanged, so pending states are
            ' cleared first.
            GlRows.AcceptChanges()

            Dim pos As Integer = 0
            Dim UpdateJid = New List(Of Object)

            For Each EntryRow As DataRow In GlRows.Rows
                ' A per-iteration copy is captured because the shared counter will have moved on
                ' by the time the UI thread runs the callback.
                Dim CurrentStep As Integer = ProcessedRecords
                Me.BeginInvoke(New ProgressCallback(Sub() UpdateProgress(CurrentStep)))
                ProcessedRecords += 1
                ' In update mode an open entry becomes an UPDATE and any other becomes an INSERT.
                ' Every id is queued so that its old detail lines are deleted.
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(LookupData.Tables(0).Rows.Find({EntryRow("int_jid"), "Open"})) Then
                        EntryRow.SetModified()
                    Else
                        EntryRow.SetAdded()
                        pos += 1
                    End If
                    UpdateJid.Add(EntryRow("int_jid"))
                Else
                    ' In insert mode only new entries are inserted and queued. An existing open
                    ' entry keeps its header Unchanged, so the adapter skips it.
                    If IsNothing(LookupData.Tables(0).Rows.Find({EntryRow("int_jid"), "Open"})) Then
                        EntryRow.SetAdded()
                        UpdateJid.Add(EntryRow("int_jid"))
                        pos += 1
                    Else
                        ' The existing entry's detail rows are removed from the table rather than
                        ' marked deleted, so no detail change is written for it.
                        SourceEntries.Rows.Cast(Of DataRow).Where(Function(z) z("int_jid") = EntryRow("int_jid")).ToList.ForEach(Sub(z) SourceEntries.Rows.Remove(z))
                    End If
                End If
                Thread.Sleep(1)
            Next

            '----------------------------------------------------------------------------------------------------------------------
            ' Mark The Journal Entry Detail Rows To Add
            '----------------------------------------------------------------------------------------------------------------------

            TotalRecords = SourceEntries.Rows.Count
            ProcessedRecords = 1
            Me.BeginInvoke(New ProgressCallback(Sub() ResetProgress(TotalRecords)))
            ' Clears detail row states so that every remaining row can be set Added and inserted.
            SourceEntries.AcceptChanges()
            SourceEntries.Rows.Cast(Of DataRow).ToList.ForEach(Sub(x)
                                                                   x.SetAdded()
                                                                   ProcessedRecords += 1
                                                                   Dim CurrentStep As Integer = ProcessedRecords
                                                                   Me.BeginInvoke(New ProgressCallback(Sub() UpdateProgress(CurrentStep)))
                                                               End Sub)

            '----------------------------------------------------------------------------------------------------------------------
            ' Save The Change To Database
            '----------------------------------------------------------------------------------------------------------------------

            IsUpdateDatabase = True

            ' The headers, the deletes and the new detail lines are written in one transaction: if
            ' a later step throws, the scope is left without Complete, so the headers written are
            ' undone and the old detail lines come back.
            Using Scope As New Transactions.TransactionScope()
                ' - Begin Save The Data To Database
                Dim Builder = New MySqlCommandBuilder(_dataAdapters(0))
                ' The command builder supplies INSERT and UPDATE commands for the adapter, which
                ' writes Added and Modified header rows.
                _dataAdapters(0).Update(GlRows)

                'Delete Update table GL-JE det
                DeleteTable("dorvolio_gl_je_det", "int_jid", "IN", UpdateJid.ToArray())

                '----------------------------------------------------------------------------------------------------------------------
                ' Save The Detail Rows Into Database
                Builder = New MySqlCommandBuilder(_dataAdapters(1))
                ' The details are inserted after the queued entries' old lines are deleted, so an
                ' updated entry ends up with only the new lines.
                _dataAdapters(1).Update(SourceEntries)
                ' Without this call the scope rolls back when the Using block ends.
                Scope.Complete()
            End Using

            ' Runs only after a successful commit.
            Me.BeginInvoke(New ProgressCallback(Sub() FinishProgress()))

            ' - Close The Window
            CloseForm("import")
        Catch ex As Exception
            ' Any exception during checking or saving ends the process and shows the message.
            ' Saves made before the exception were rolled back with the transaction.
            EndProcess()
            ' EndProcess runs before the message box, so the process state is reset even while the
            ' message is still open.
            MsgBox("Error: " & ex.Message, vbCritical, AppMsg)
        End Try
    End Sub

#End Region

End Class
