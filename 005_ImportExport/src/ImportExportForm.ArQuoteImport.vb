' Imports quotations from an Excel workbook: SHEET1 holds one row per quotation and SHEET2 holds
' its lines. Both are turned into rows of copies of the form's two data tables and checked against
' reference tables returned by a stored procedure. They are then written through the form's two
' MySQL data adapters. ImportArQuote runs the path in a fixed order: load reference data, build
' rows, normalize Sheet1 codes, validate, set row states, write headers, delete old lines, write
' new lines. A failed check shows the column and spreadsheet row and ends before anything is
' written, while progress reaches the UI through BeginInvoke calls to System_Change.
Imports System.Data.OleDb
Imports CustomClass.CustomModule
Imports CustomClass.clsLanguage
Imports System.Threading
Imports MySql.Data.MySqlClient

Partial Public Class SYS_IE
    Inherits Form
#Region "Inventory"
    ''' <summary>
    ''' Uses FilePath, FormName, _dataSet and _dataAdapters as already set on the form.
    ''' UpdateModeRadio decides whether quotations still Open in the database are updated or left
    ''' untouched. It ends with CloseForm on success or EndProcess on any failure.
    ''' </summary>
    Public Sub ImportArQuote()
        Dim IsCancel As Boolean
        Try
            ' Result sets are used by index, as the checks below show: 0 existing quotations with
            ' var_id and var_status, 1 units, 2 customers, 3 employees, 4 price codes, 5 and 10
            ' classes, 6 terms, 7 items, 8 precision settings, 9 locations, 11 accounts; 12 and 13
            ' are only passed to AddSheetDocument.
            Dim ReferenceData As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", New Object() {"P1", FormName.ToString})
            ' Keys let Rows.Find work. Table 0 is keyed on two columns, so the loop below can look
            ' up a quotation that is still Open with Find({var_id, "Open"}), values given in key
            ' order. Tables 8 and 12 get no key since they are read by position or only passed on.
            ReferenceData.Tables(0).PrimaryKey = {ReferenceData.Tables(0).Columns(0), ReferenceData.Tables(0).Columns(1)}
            ReferenceData.Tables(1).PrimaryKey = {ReferenceData.Tables(1).Columns(0)}
            ReferenceData.Tables(2).PrimaryKey = {ReferenceData.Tables(2).Columns(0)}
            ReferenceData.Tables(3).PrimaryKey = {ReferenceData.Tables(3).Columns(0)}
            ReferenceData.Tables(4).PrimaryKey = {ReferenceData.Tables(4).Columns(0)}
            ReferenceData.Tables(5).PrimaryKey = {ReferenceData.Tables(5).Columns(0)}
            ReferenceData.Tables(6).PrimaryKey = {ReferenceData.Tables(6).Columns(0), ReferenceData.Tables(6).Columns(1)}
            ReferenceData.Tables(7).PrimaryKey = {ReferenceData.Tables(7).Columns(0)}
            ReferenceData.Tables(9).PrimaryKey = {ReferenceData.Tables(9).Columns(0)}
            ReferenceData.Tables(10).PrimaryKey = {ReferenceData.Tables(10).Columns(0)}
            ReferenceData.Tables(11).PrimaryKey = {ReferenceData.Tables(11).Columns(0)}
            ReferenceData.Tables(13).PrimaryKey = {ReferenceData.Tables(13).Columns(0), ReferenceData.Tables(13).Columns(1)}
            ' Copies keep the form's own tables untouched; new rows are built and written only
            ' through these copies.
            Dim ImportTable As DataTable = _dataSet.Tables(0).Copy
            Dim FundsTable As DataTable = _dataSet.Tables(1).Copy
            ' These defaults hold when settings table 8 is empty; only UnitPrecision, intprice and
            ' CurrencyPrecision can be replaced from it, the other widths stay fixed.
            Dim ReferenceRows As DataTable = ExcelToDatatable(FilePath, "SHEET1") : Dim SourceRows As DataTable = ExcelToDatatable(FilePath, "SHEET2") : Dim CurrencyRow As DataRow = Nothing : Dim UnitPrecision As Integer = 5 : Dim intprice As Integer = 6 : Dim CurrencyPrecision As Double = 2 : Dim PricePrecision As Integer = 6 : Dim AmountPrecision As Double = 2 : Dim RatePrecision As Integer = 6
            If ReferenceData.Tables(8).Rows.Count > 0 Then
                UnitPrecision = ReferenceData.Tables(8)(0).Item("int_qty")
                intprice = ReferenceData.Tables(8)(0).Item("int_price")
                CurrencyPrecision = ReferenceData.Tables(8)(0).Item("int_amt")
            End If
            ' Each quotation of SHEET1 and its lines of SHEET2 become rows of ImportTable and
            ' FundsTable, from the sheets' values as they were typed.
            ReferenceRows.Rows.Cast(Of DataRow).ToList.ForEach(Sub(y) AddSheetDocument(ReferenceData.Tables(12), y, SourceRows, ImportTable, FundsTable, ReferenceData.Tables(0), ReferenceData.Tables(13), CurrencyPrecision))
            ' Padding and lowercasing run after AddSheetDocument has read the rows, so they affect
            ' only the checks below, not ImportTable. Example: with int_qty 5, Entry No " 42"
            ' becomes "00042"; with int_amt 2, Customer ID "7" becomes "07"; a value already as
            ' long as the width is left unchanged.
            ReferenceRows.Rows.Cast(Of DataRow).ToList.ForEach(Sub(y)
                                                                   y.Item("Entry No") = NullOK(y.Item("Entry No")).Trim.PadLeft(UnitPrecision, "0")
                                                                   y.Item("Type") = StrConv(NullOK(y.Item("Type")).Trim, vbLowerCase)
                                                                   y.Item("Location ID") = StrConv(NullOK(y.Item("Location ID")).Trim, vbLowerCase)
                                                                   y.Item("Customer ID") = NullOK(y.Item("Customer ID")).Trim.PadLeft(CurrencyPrecision, "0")
                                                                   y.Item("Employee ID") = NullOK(y.Item("Employee ID")).Trim.PadLeft(AmountPrecision, "0")
                                                                   y.Item("Price Code") = NullOK(y.Item("Price Code")).Trim.PadLeft(PricePrecision, "0")
                                                                   y.Item("Class ID") = NullOK(y.Item("Class ID")).Trim.PadLeft(RatePrecision, "0")
                                                                   y.Item("Term") = StrConv(NullOK(y.Item("Term")).Trim, vbLowerCase)
                                                               End Sub)
            If IsCancel = True Then EndProcess() : Exit Sub
            ' The first Sheet1 row whose entry number already appears in the first reference
            ' table, posted or deleted (not Open), stops the whole import before anything is written.
            Dim dr_bk As DataRow = (From y As DataRow In ReferenceRows.Rows Where ReferenceData.Tables(0).Select("var_id = '" & NullOK(y.Item("Entry No")).Trim & "' AND var_status <> 'Open'").Length > 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                ' Record Number adds 2 to the zero-based row index, one for the header row and one
                ' to count from 1, so the first data row is reported as 2; Column Number is the
                ' one-based column position. Every later message uses the same arithmetic.
                MsgBox("The entry no: '" & NullOK(dr_bk.Item("Entry No")) & "' is already posted or deleted." & vbNewLine & _
                       "- Column Number: " & ReferenceRows.Columns.IndexOf("Entry No") + 1 & vbNewLine & _
                       "- Record Number: " & ReferenceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            ' Both sides are compared in lower case, so "general item sale" matches; any other
            ' text, including an empty Type, stops the import.
            Dim AllowedTypes As String() = {"General Item Sale", "Apply to GL Account"}
            dr_bk = (From y As DataRow In ReferenceRows.Rows Where Not AllowedTypes.Select(Function(a) StrConv(a.ToString, vbLowerCase)).Contains(StrConv(NullOK(y.Item("Type")), vbLowerCase)) Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The type: '" & NullOK(dr_bk.Item("Type")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ReferenceRows.Columns.IndexOf("Type") + 1 & vbNewLine & _
                       "- Record Number: " & ReferenceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            ' Each check scans all rows but reports only the first failure, and the checks run in
            ' this order, so a row failing two checks is reported for the earlier one only.
            dr_bk = (From y As DataRow In ReferenceRows.Rows Where ReferenceData.Tables(2).Select("idno = '" & NullOK(y.Item("Customer ID")).Trim & "'").Length = 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The customer id: '" & NullOK(dr_bk.Item("Customer ID")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ReferenceRows.Columns.IndexOf("Customer ID") + 1 & vbNewLine & _
                       "- Record Number: " & ReferenceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            dr_bk = (From y As DataRow In ReferenceRows.Rows Where ReferenceData.Tables(3).Select("idno = '" & NullOK(y.Item("Employee ID")).Trim & "'").Length = 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The employee id: '" & NullOK(dr_bk.Item("Employee ID")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ReferenceRows.Columns.IndexOf("Employee ID") + 1 & vbNewLine & _
                       "- Record Number: " & ReferenceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            dr_bk = (From y As DataRow In ReferenceRows.Rows Where ReferenceData.Tables(4).Select("idno = '" & NullOK(y.Item("Price Code")).Trim & "'").Length = 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The price code: '" & NullOK(dr_bk.Item("Price Code")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & ReferenceRows.Columns.IndexOf("Price Code") + 1 & vbNewLine & _
                       "- Record Number: " & ReferenceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            ' SysClass("") is the CLASS setting, read once for the class checks below.
            Dim ClassRequired As Boolean = SysClass("")
            dr_bk = (From y As DataRow In ReferenceRows.Rows Where ReferenceData.Tables(5).Select("idno = '" & NullOK(y.Item("Class ID")).Trim & "'").Length = 0 AndAlso (ClassRequired OrElse NullOK(y.Item("Class ID")).Trim <> "") Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                ' The query above takes only rows with a class id, or all when ClassRequired.
                MsgBox("The class id: '" & NullOK(dr_bk.Item("Class ID")) & "' is not found in Sheet1." & vbNewLine & _
                       "- Column Number: " & ReferenceRows.Columns.IndexOf("Class ID") + 1 & vbNewLine & _
                       "- Record Number: " & ReferenceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            ' Table 6 has a two-column key, but this check only asks whether any of its rows has
            ' this idno.
            dr_bk = (From y As DataRow In ReferenceRows.Rows Where ReferenceData.Tables(6).Select("idno = '" & NullOK(y.Item("Term")).Trim & "'").Length = 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The term: '" & NullOK(dr_bk.Item("Term")) & "' is not found in Sheet1." & vbNewLine & _
                       "- Column Number: " & ReferenceRows.Columns.IndexOf("Term") + 1 & vbNewLine & _
                       "- Record Number: " & ReferenceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            ' Sheet2 values are only trimmed here, with none of the padding applied to Sheet1
            ' codes above.
            dr_bk = (From y As DataRow In SourceRows.Rows Where ReferenceData.Tables(9).Select("idno = '" & NullOK(y.Item("Location ID")).Trim & "'").Length = 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The location id: '" & NullOK(dr_bk.Item("Location ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & SourceRows.Columns.IndexOf("Location ID") + 1 & vbNewLine & _
                       "- Record Number : " & SourceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            ' Same class rule as Sheet1 but against table 10: a blank Class ID on a line passes
            ' unless ClassRequired is set.
            dr_bk = (From y As DataRow In SourceRows.Rows Where ReferenceData.Tables(10).Select("idno = '" & NullOK(y.Item("Class ID")).Trim & "'").Length = 0 AndAlso (ClassRequired OrElse NullOK(y.Item("Class ID")).Trim <> "") Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The class id: '" & NullOK(dr_bk.Item("Class ID")) & "' is not found in Sheet2." & vbNewLine & _
                           "- Column Number: " & SourceRows.Columns.IndexOf("Class ID") + 1 & vbNewLine & _
                           "- Record Number: " & SourceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            dr_bk = (From y As DataRow In SourceRows.Rows Where ReferenceData.Tables(11).Select("idno = '" & NullOK(y.Item("Account ID")).Trim & "'").Length = 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The account id: '" & NullOK(dr_bk.Item("Account ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & SourceRows.Columns.IndexOf("Account ID") + 1 & vbNewLine & _
                       "- Record Number : " & SourceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            dr_bk = (From y As DataRow In SourceRows.Rows Where ReferenceData.Tables(7).Select("idno = '" & NullOK(y.Item("Item ID")).Trim & "'").Length = 0 Select y).FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The item id: '" & NullOK(dr_bk.Item("Item ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & SourceRows.Columns.IndexOf("Item ID") + 1 & vbNewLine & _
                       "- Record Number : " & SourceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If
            dr_bk = (From y As DataRow In SourceRows.Rows Where ReferenceData.Tables(1).Select("idno = '" & NullOK(y.Item("Uom ID")).Trim & "'").Length = 0 Select y).Distinct.FirstOrDefault
            If Not IsNothing(dr_bk) Then
                MsgBox("The uom id: '" & NullOK(dr_bk.Item("Uom ID")) & "' is not found in Sheet2." & vbNewLine & _
                       "- Column Number : " & SourceRows.Columns.IndexOf("Uom ID") + 1 & vbNewLine & _
                       "- Record Number : " & SourceRows.Rows.IndexOf(dr_bk) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If

            ' Total and CurrentStep are separate locals that never change, so the deferred
            ' callback reports the starting values even though ProcessedCount keeps rising in the
            ' loop.
            Dim RecordCount As Integer = ImportTable.Rows.Count : Dim ProcessedCount As Integer = 1 : Dim Total As Integer = RecordCount : Dim CurrentStep As Integer = ProcessedCount : Me.BeginInvoke(CType(Sub() System_Change(Total, CurrentStep, FormName), UiCallback))
            ' DataRow.SetAdded and SetModified throw unless the row is Unchanged, so the rows
            ' built by AddSheetDocument are accepted first and then given the state the adapter
            ' needs.
            ImportTable.AcceptChanges()
            Dim seq As Integer = 0 : Dim id As New List(Of Object)
            For Each dr_0 As DataRow In ImportTable.Rows
                Me.BeginInvoke(CType(Sub() System_Change("insert", dr_0.Item("var_id"), FormName), UiCallback))
                ProcessedCount += 1
                ' In update mode, a quotation still Open in the database becomes an UPDATE and any
                ' other becomes an INSERT. Both go into id, so all their stored lines are
                ' replaced.
                If UpdateModeRadio.Checked = True Then
                    If Not IsNothing(ReferenceData.Tables(0).Rows.Find(New Object() {dr_0.Item("var_id"), "Open"})) Then
                        dr_0.SetModified()
                    Else
                        dr_0.SetAdded() : seq += 1
                    End If
                    'DELETE ROW
                    id.Add(dr_0.Item("var_id"))
                Else
                    ' In insert-only mode, a quotation already Open keeps its Unchanged state, so
                    ' the adapter skips it. Its lines are dropped from FundsTable, so nothing of
                    ' it is written, and only new quotations go into id.
                    If IsNothing(ReferenceData.Tables(0).Rows.Find(New Object() {dr_0.Item("var_id"), "Open"})) Then
                        dr_0.SetAdded() : id.Add(dr_0.Item("var_id")) : seq += 1
                    Else
                        ' The matching lines are copied to a list first, so deleting them does not
                        ' change the collection being enumerated.
                        FundsTable.Rows.Cast(Of DataRow).Where(Function(f) f.Item("var_id") = dr_0.Item("var_id")).ToList.ForEach(Sub(y)
                                                                                                                                     y.Delete()
                                                                                                                                 End Sub)
                    End If
                End If
                Thread.Sleep(1)
            Next
            RecordCount = FundsTable.Rows.Count : ProcessedCount = 1 : Me.BeginInvoke(CType(Sub() System_Change(RecordCount, ProcessedCount, FormName), UiCallback))
            ' AcceptChanges removes the lines marked deleted above and leaves the rest Unchanged,
            ' which SetAdded requires; every remaining line then becomes an INSERT.
            FundsTable.AcceptChanges()
            FundsTable.Rows.Cast(Of DataRow).ToList.ForEach(Sub(y)
                                                                ' Every line left is written (its old lines were
                                                                ' deleted first, below).
                                                                y.SetAdded()
                                                            End Sub)
            IsUpdateDatabase = True
            Dim builder As MySqlCommandBuilder = Nothing
            ' The command builder derives INSERT and UPDATE commands from the adapter's select
            ' command; Update sends Added rows as INSERT and Modified rows as UPDATE and skips
            ' Unchanged ones.
            builder = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(ImportTable)
            ' Old lines of every quotation in id are deleted after the headers are written and
            ' before the new lines go in, so the fresh lines are not removed with them.
            DeleteTable("dorvolio_ar_quo_det", New Object() {"var_id", "IN", id.ToArray})
            builder = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(FundsTable)
            ' This last progress call passes True with no count, after both tables are written;
            ' the form then closes through CloseForm.
            Me.BeginInvoke(CType(Sub() System_Change(, "insert", FormName, True), UiCallback))
            CloseForm("import")
        Catch ex As Exception
            ' Any exception, including one thrown by an adapter Update after earlier writes went
            ' through, ends the process here and shows its message.
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

#End Region

End Class
