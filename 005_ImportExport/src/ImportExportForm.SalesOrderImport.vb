' Imports an Excel workbook of sales orders, where SHEET1 holds one row per order and SHEET2 holds
' the order lines. ImportArSalesOrders first loads lookup tables through a stored procedure and
' builds order and line rows with AddSheetDocument. It then checks each sheet column against the
' database and stops at the first failing row with a message naming its column and record. Only
' when every check passes does it set row states according to UpdateModeRadio and save. Orders are
' saved through _dataAdapters(0), then the old lines of the listed orders are deleted and the new
' lines are inserted through _dataAdapters(1), with progress posted to the UI by BeginInvoke.
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports CustomClass

Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Each failed check ends with EndProcess and Exit Sub, and success ends with CloseForm, so a
    ''' change that adds an exit path should keep one of these endings.
    ''' </summary>
    Sub ImportArSalesOrders()
        Try
            ' The tables of DsDB are used only by index: table 0 is searched by order id and
            ' status, table 8 supplies the Rec values, and tables 0, 12 and 13 go to
            ' AddSheetDocument.
            Dim DsDB As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' Primary keys let Rows.Find work. Table 0 has a two-column key, so the Find below
            ' passes an id and "Open" in that order. Tables 8 and 12 get no key, and table 8 is
            ' only read by its first row.
            DsDB.Tables(0).PrimaryKey = {DsDB.Tables(0).Columns(0), DsDB.Tables(0).Columns(1)}
            DsDB.Tables(1).PrimaryKey = {DsDB.Tables(1).Columns(0)}
            DsDB.Tables(2).PrimaryKey = {DsDB.Tables(2).Columns(0)}
            DsDB.Tables(3).PrimaryKey = {DsDB.Tables(3).Columns(0)}
            DsDB.Tables(4).PrimaryKey = {DsDB.Tables(4).Columns(0)}
            DsDB.Tables(5).PrimaryKey = {DsDB.Tables(5).Columns(0)}
            DsDB.Tables(6).PrimaryKey = {DsDB.Tables(6).Columns(0), DsDB.Tables(6).Columns(1)}
            DsDB.Tables(7).PrimaryKey = {DsDB.Tables(7).Columns(0)}
            DsDB.Tables(9).PrimaryKey = {DsDB.Tables(9).Columns(0)}
            DsDB.Tables(10).PrimaryKey = {DsDB.Tables(10).Columns(0)}
            DsDB.Tables(11).PrimaryKey = {DsDB.Tables(11).Columns(0)}
            DsDB.Tables(13).PrimaryKey = {DsDB.Tables(13).Columns(0), DsDB.Tables(13).Columns(1)}

            ' Copy takes both the schema and the rows of the form's loaded tables, so edits and
            ' row states set here leave _dataSet untouched while the columns still match the
            ' adapters.
            Dim DtSO As DataTable = _dataSet.Tables(0).Copy
            Dim DtSOD As DataTable = _dataSet.Tables(1).Copy
            ' Every check below indexes rows by header name, such as "Entry No". A sheet missing
            ' one of these columns makes the row indexer throw, which lands in the Catch.
            Dim DtSheet1 As DataTable = ExcelToDatatable(FilePath, "SHEET1")
            Dim DtSheet2 As DataTable = ExcelToDatatable(FilePath, "SHEET2")
            Dim DtDelivery As DataTable = Nothing
            Dim RecQty As Integer = 5
            Dim RecPrice As Integer = 6
            Dim RecAMT As Double = 2
            Dim RecNet As Integer = 6
            Dim RecVat As Double = 2
            Dim RecDiscount As Integer = 6
            Dim IsUserCancel As Boolean


            ' With no row in table 8 the defaults above stay. With a row, RecQty, RecPrice and
            ' RecAMT take its int_qty, int_price and int_amt values.
            Dim HasSKU As Boolean = DsDB.Tables(8).Rows.Count > 0
            If HasSKU Then
                RecQty = DsDB.Tables(8)(0)("int_qty")
                RecPrice = DsDB.Tables(8)(0)("int_price")
                RecAMT = DsDB.Tables(8)(0)("int_amt")
            End If

            Dim _Entry As DataRow
            ' Each order of SHEET1 and its lines of SHEET2 become rows of DtSO and DtSOD.
            DtSheet1.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R)
                                                              ' Rows are built before any check, but nothing is
                                                              ' written yet. Each failed check below returns
                                                              ' before the adapters run, so DtSO and DtSOD are
                                                              ' simply dropped.
                                                              AddSheetDocument(DsDB.Tables(12), R, DtSheet2, DtSO, DtSOD, DsDB.Tables(0), DsDB.Tables(13), RecAMT)
                                                          End Sub)

            If IsUserCancel Then
                EndProcess()
                Exit Sub
            End If
            ' A row fails if Entry No is empty or if DORVOLIO_AR_SO has no row with that id whose
            ' status is Open.
            _Entry = DtSheet1.Rows.Cast(Of DataRow).Where(Function(c) c("Entry No") Is DBNull.Value OrElse c("Entry No") Is Nothing OrElse c("Entry No").ToString = "" OrElse Not ExistRecord("DORVOLIO_AR_SO", {"var_id", "var_status"}, {c("Entry No"), "Open"})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                ' Column Number is the 1-based column index. Record Number adds 2 to the row
                ' index, so the third data row (index 2) is reported as 4, which matches the sheet
                ' row when row 1 holds the headers.
                MsgBox("The entry no: '" & NullOK(_Entry("Entry No")) & "' is already posted or deleted." & vbNewLine & "- Column Number: " & DtSheet1.Columns.IndexOf("Entry No") + 1 & vbNewLine & "- Record Number: " & DtSheet1.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            Dim Type() As String = {"General Item Sale", "Apply to GL Account"}
            ' Type must equal one of the two strings exactly, because Contains on a String array
            ' uses case-sensitive equality.
            _Entry = DtSheet1.Rows.Cast(Of DataRow).Where(Function(c) c("Type") Is DBNull.Value OrElse c("Type") Is Nothing OrElse c("Type").ToString = "" OrElse Not Type.Contains(NullOK(c("Type")))).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The type: '" & NullOK(_Entry("Type")) & "' is not found." & vbNewLine & "- Column Number: " & DtSheet1.Columns.IndexOf("Type") + 1 & vbNewLine & "- Record Number: " & DtSheet1.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' The customer must exist in DORVOLIO_BP with int_type_id 1. An empty value also fails.
            _Entry = DtSheet1.Rows.Cast(Of DataRow).Where(Function(c) c("Customer ID") Is DBNull.Value OrElse c("Customer ID") Is Nothing OrElse c("Customer ID").ToString = "" OrElse Not ExistRecord("DORVOLIO_BP", {"var_id", "int_type_id"}, {c("Customer ID"), "1"})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The customer id: '" & NullOK(_Entry("Customer ID")) & "' is not found." & vbNewLine & "- Column Number: " & DtSheet1.Columns.IndexOf("Customer ID") + 1 & vbNewLine & "- Record Number: " & DtSheet1.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Employee ID here and Price Code next are required and only need a matching var_id.
            ' Unlike the customer check, no second column is tested.
            _Entry = DtSheet1.Rows.Cast(Of DataRow).Where(Function(c) c("Employee ID") Is DBNull.Value OrElse c("Employee ID") Is Nothing OrElse c("Employee ID").ToString = "" OrElse Not ExistRecord("DORVOLIO_EMPLOYEE", {"var_id"}, {c("Employee ID")})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The employee id: '" & NullOK(_Entry("Employee ID")) & "' is not found." & vbNewLine & "- Column Number: " & DtSheet1.Columns.IndexOf("Employee ID") + 1 & vbNewLine & "- Record Number: " & DtSheet1.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            _Entry = DtSheet1.Rows.Cast(Of DataRow).Where(Function(c) c("Price Code") Is DBNull.Value OrElse c("Price Code") Is Nothing OrElse c("Price Code").ToString = "" OrElse Not ExistRecord("DORVOLIO_PRICE", {"var_id"}, {c("Price Code")})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The price code: '" & NullOK(_Entry("Price Code")) & "' is not found." & vbNewLine & "- Column Number: " & DtSheet1.Columns.IndexOf("Price Code") + 1 & vbNewLine & "- Record Number: " & DtSheet1.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Class ID is optional, so an empty value passes. A filled value fails only when it is
            ' absent from dorvolio_mt_cla and SysClass also returns True for it. An unknown value
            ' for which SysClass returns False therefore passes.
            _Entry = DtSheet1.Rows.Cast(Of DataRow).Where(Function(c) c("Class ID") IsNot DBNull.Value AndAlso c("Class ID").ToString IsNot Nothing AndAlso Not c("Class ID").ToString = "" AndAlso Not ExistRecord("dorvolio_mt_cla", {"var_id"}, {c("Class ID")}) AndAlso SysClass(NullOK(c("Class ID")))).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The class id: '" & NullOK(_Entry("Class ID")) & "' is not found in Sheet1." & vbNewLine & "- Column Number: " & DtSheet1.Columns.IndexOf("Class ID") + 1 & vbNewLine & "- Record Number: " & DtSheet1.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Term
            _Entry = DtSheet1.Rows.Cast(Of DataRow).Where(Function(c) c("Term") IsNot DBNull.Value AndAlso c("Term").ToString IsNot Nothing AndAlso Not c("Term").ToString = "" AndAlso Not ExistRecord("dorvolio_mt_pmt_term", {"var_id"}, {c("Term")})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The term: '" & NullOK(_Entry("Term")) & "' is not found in Sheet1." & vbNewLine & "- Column Number: " & DtSheet1.Columns.IndexOf("Term") + 1 & vbNewLine & "- Record Number: " & DtSheet1.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' SHEET2 is checked only after every SHEET1 check has passed. Here Location ID is
            ' required and must belong to a location with int_status 1.
            _Entry = DtSheet2.Rows.Cast(Of DataRow).Where(Function(c) c("Location ID") Is DBNull.Value OrElse c("Location ID").ToString Is Nothing OrElse c("Location ID").ToString = "" OrElse Not ExistRecord("DORVOLIO_LOC", {"var_id", "int_status"}, {c("Location ID"), "1"})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The location id: '" & NullOK(_Entry("Location ID")) & "' is not found in Sheet2." & vbNewLine & "- Column Number : " & DtSheet2.Columns.IndexOf("Location ID") + 1 & vbNewLine & "- Record Number : " & DtSheet2.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            _Entry = DtSheet2.Rows.Cast(Of DataRow).Where(Function(c) c("Class ID") IsNot DBNull.Value AndAlso c("Class ID").ToString IsNot Nothing AndAlso Not c("Class ID").ToString = "" AndAlso Not ExistRecord("dorvolio_mt_cla", {"var_id"}, {c("Class ID")}) AndAlso SysClass(NullOK(c("Class ID")))).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The class id: '" & NullOK(_Entry("Class ID")) & "' is not found in Sheet2." & vbNewLine & "- Column Number: " & DtSheet2.Columns.IndexOf("Class ID") + 1 & vbNewLine & "- Record Number: " & DtSheet2.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Account ID may be empty, but a filled one must name a chart row where both
            ' int_status and ysnPosting equal 1.
            _Entry = DtSheet2.Rows.Cast(Of DataRow).Where(Function(c) c("Account ID") IsNot DBNull.Value AndAlso c("Account ID").ToString IsNot Nothing AndAlso Not c("Account ID").ToString = "" AndAlso Not ExistRecord("DORVOLIO_CHART", {"var_id", "int_status", "ysnPosting"}, {c("Account ID"), "1", "1"})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The account id: '" & NullOK(_Entry("Account ID")) & "' is not found in Sheet2." & vbNewLine & "- Column Number : " & DtSheet2.Columns.IndexOf("Account ID") + 1 & vbNewLine & "- Record Number : " & DtSheet2.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Item ID is optional here and, when filled, only needs a matching var_id in
            ' DORVOLIO_ITEM.
            _Entry = DtSheet2.Rows.Cast(Of DataRow).Where(Function(c) c("Item ID") IsNot DBNull.Value AndAlso c("Item ID").ToString IsNot Nothing AndAlso Not c("Item ID").ToString = "" AndAlso Not ExistRecord("DORVOLIO_ITEM", {"var_id"}, {c("Item ID")})).Select(Function(c) c).FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The item id: '" & NullOK(_Entry("Item ID")) & "' is not found in Sheet2." & vbNewLine & "- Column Number : " & DtSheet2.Columns.IndexOf("Item ID") + 1 & vbNewLine & "- Record Number : " & DtSheet2.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' The unit is checked as a pair with the same row's Item ID. A unit valid for one item
            ' therefore fails on a line of another item.
            _Entry = DtSheet2.Rows.Cast(Of DataRow).Where(Function(c) c("Uom ID") IsNot DBNull.Value AndAlso c("Uom ID").ToString IsNot Nothing AndAlso Not c("Uom ID").ToString = "" AndAlso Not ExistRecord("dorvolio_mt_ite_uom", {"var_id", "var_uomid"}, {c("Item ID"), c("Uom ID")})).Select(Function(c) c).Distinct.FirstOrDefault
            If Not IsNothing(_Entry) Then
                MsgBox("The uom id: '" & NullOK(_Entry("Uom ID")) & "' is not found in Sheet2." & vbNewLine & "- Column Number : " & DtSheet2.Columns.IndexOf("Uom ID") + 1 & vbNewLine & "- Record Number : " & DtSheet2.Rows.IndexOf(_Entry) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' The first bar counts orders. ImportedCount starts at 1 and is posted before it is
            ' increased, so three orders post steps 1, 2 and 3.
            Dim TotalRecords As Integer = DtSO.Rows.Count
            Dim ImportedCount As Integer = 1
            ' BeginInvoke queues the call on the UI thread and returns at once. The lambda holds
            ' copies of the counts, so the bar shows the ones at posting time.
            Dim FirstTotal As Integer = TotalRecords : Dim FirstStep As Integer = ImportedCount
            Me.BeginInvoke(New ProgressCallback(Sub() InitialProgress(FirstTotal, FirstStep)))
            ' SetAdded and SetModified throw InvalidOperationException unless the row is
            ' Unchanged, so every row is reset first. A row left Unchanged is skipped by the
            ' adapter Update.
            DtSO.AcceptChanges()
            Dim AddedCount As Integer = 0
            Dim AddSO As New List(Of Object)
            For Each RowSo As DataRow In DtSO.Rows
                Dim CurrentStep As Integer = ImportedCount
                Me.BeginInvoke(New ProgressCallback(Sub() SetValueProgress(CurrentStep)))
                ImportedCount += 1
                'Check entry no ถ้ามีซ้ำจะ update ถ้าไม่มีจะ add 
                If UpdateModeRadio.Checked = True Then
                    If IsNothing(DsDB.Tables(0).Rows.Find(New Object() {RowSo("var_id"), "Open"})) Then
                        RowSo.SetAdded()
                        AddedCount += 1
                    Else
                        RowSo.SetModified()
                    End If
                    AddSO.Add(RowSo("var_id"))
                Else
                    ' In add mode, only new orders are inserted and listed in AddSO. A found order
                    ' stays Unchanged, so Update skips it.
                    If IsNothing(DsDB.Tables(0).Rows.Find(New Object() {RowSo("var_id"), "Open"})) Then
                        RowSo.SetAdded()
                        AddSO.Add(RowSo("var_id"))
                        AddedCount += 1
                    Else
                        ' The lines of a skipped order are dropped so they are not inserted.
                        ' ToList takes a snapshot first, because removing from DtSOD.Rows while
                        ' enumerating it directly would throw.
                        DtSOD.Rows.Cast(Of DataRow).Where(Function(R) R("var_id") = RowSo("var_id")).ToList.ForEach(Sub(R)
                                                                                                                              DtSOD.Rows.Remove(R)
                                                                                                                          End Sub)
                    End If
                End If
                ' Pauses the loop for at least a millisecond per order after posting its progress
                ' step.
                Thread.Sleep(1)
            Next

            ' The second bar counts the lines left after any add-mode removals.
            TotalRecords = DtSOD.Rows.Count
            ImportedCount = 1
            ' This lambda captures the variables themselves, not copies. Neither variable changes
            ' after this line, so the bar still receives the line count and 1.
            Me.BeginInvoke(New ProgressCallback(Sub() InitialProgress(TotalRecords, ImportedCount)))
            ' After the reset, each remaining line is marked Added, so Update issues an INSERT for
            ' all of them.
            DtSOD.AcceptChanges()
            DtSOD.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R)
                                                           R.SetAdded()
                                                       End Sub)

            ' The flag is raised before the first write, so it stays True even if a later write
            ' throws into the Catch.
            IsUpdateDatabase = True
            ' Creating a MySqlCommandBuilder on an adapter lets that adapter's Update generate
            ' INSERT and UPDATE commands from its SelectCommand.
            Dim MySqlCB As New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(DtSO)
            ' Orders are saved first, then the lines of each id in AddSO are deleted, and only
            ' then are the new lines inserted. Running the delete after the insert would remove
            ' the freshly inserted lines of those ids.
            DeleteTable("dorvolio_ar_so_det", "var_id", "IN", AddSO.ToArray)
            MySqlCB = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(DtSOD)
            ' Resets the bar to step 1 of 5 before CloseForm("import") ends the import.
            Me.BeginInvoke(New ProgressCallback(Sub() InitialProgress(5, 1)))
            CloseForm("import")
        Catch ex As Exception
            ' Any exception, such as a missing sheet column, a failed lookup or a failed Update,
            ' ends the process and shows its message.
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
End Class
