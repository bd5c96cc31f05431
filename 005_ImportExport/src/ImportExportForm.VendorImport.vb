' Imports vendors from an Excel workbook into the database. Rows of SHEET1 are checked against
' lookup tables returned by a stored procedure, then turned into rows of the form's data set by a
' VendorImportContext and written through MySQL data adapters. Control runs top to bottom. Each
' failed check shows a message, calls EndProcess and returns before anything is written. Progress
' callbacks are queued to the UI thread with BeginInvoke and read the context's RecordCount and
' CurrentRecord. An optional SHEET2 is then handled by a nested SheetContext that shares the
' parent context and its reloaded lookup tables, and the form is closed at the end.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.Threading

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "MT-VEN"
    Public Sub ImportVendors()
        Try
            Dim P As New VendorImportContext
            P.Owner = Me


            ' Result tables are used by position. Table 0 is searched for existing vendor keys,
            ' tables 2 to 6 hold the codes validated below, and table 7 holds the id prefix
            ' settings.
            P.DbTables = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)

            ' Primary keys are set because Rows.Find and Rows.Contains below look rows up by key,
            ' and those calls throw on a table without one.
            With P.DbTables.Tables(0)
                .PrimaryKey = New DataColumn() {P.DbTables.Tables(0).Columns(0)}
            End With
            With P.DbTables.Tables(1)
                ' Table 1 is keyed on its first three columns together, so a lookup in it must
                ' supply all three values.
                .PrimaryKey = New DataColumn() {P.DbTables.Tables(1).Columns(0), P.DbTables.Tables(1).Columns(1), P.DbTables.Tables(1).Columns(2)}
            End With
            With P.DbTables.Tables(2)
                .PrimaryKey = New DataColumn() {P.DbTables.Tables(2).Columns(0)}
            End With
            With P.DbTables.Tables(3)
                .PrimaryKey = New DataColumn() {P.DbTables.Tables(3).Columns(0)}
            End With
            With P.DbTables.Tables(4)
                .PrimaryKey = New DataColumn() {P.DbTables.Tables(4).Columns(0)}
            End With
            With P.DbTables.Tables(5)
                .PrimaryKey = New DataColumn() {P.DbTables.Tables(5).Columns(0)}
            End With
            With P.DbTables.Tables(6)
                .PrimaryKey = New DataColumn() {P.DbTables.Tables(6).Columns(0)}
            End With

            ' Leftovers from an earlier run are cleared, because RecordCount and the row-state
            ' loop below take every row of this table.
            _dataSet.Tables(0).Rows.Clear()

            Dim DT_Excel As DataTable = ExcelToDatatable(FilePath, "SHEET1")
            Dim DR_Error As DataRow = Nothing
            ' These defaults apply only when table 7 returns no row. Otherwise only its first row
            ' is read. AssignNewVendorId uses these fields, and int_lastid is written back to the
            ' prefix table after the updates.
            P.int_lastid = 1
            P.int_length = 5
            P.var_id = ""
            If P.DbTables.Tables(7).Rows.Count > 0 Then
                P.var_id = P.DbTables.Tables(7)(0)("var_id")
                P.int_length = P.DbTables.Tables(7)(0)("int_length")
                P.int_lastid = P.DbTables.Tables(7)(0)("int_lastid")
            End If
            ' Rows whose first cell equals "1" are the ones passed to AssignNewVendorId. Their
            ' count later decides whether the prefix counter is saved.
            Dim ListActive = (From dr As DataRow In DT_Excel.Rows Where dr.ItemArray(0) = "1").ToList
            ListActive.ForEach(AddressOf P.AssignNewVendorId)

            DR_Error = (From dr As DataRow In ListActive Where (From row As DataRow In DT_Excel.AsEnumerable Where row("Vendor ID") = dr("Vendor ID")).Count > 1).FirstOrDefault
            If Not IsNothing(DR_Error) Then
                MsgBox("The new vendor id: '" & NullOK(DR_Error("Vendor ID")) & "' is already existed in line number: " & CStr(DT_Excel.Rows.IndexOf(DR_Error) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' A name made only of spaces counts as blank because of Trim.
            DR_Error = (From row As DataRow In DT_Excel.Rows Where String.IsNullOrEmpty(CStr(row.Item("Name")).Trim)).FirstOrDefault
            If Not IsNothing(DR_Error) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & CStr(DT_Excel.Rows.IndexOf(DR_Error) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            P.Vendor = (From row As DataRow In DT_Excel.Rows Group By Name = New With {Key .ItemCode = row.Item("Name")} Into Vendor = Group Where Vendor.Count > 1).FirstOrDefault
            If Not IsNothing(P.Vendor) Then
                DR_Error = (From row As DataRow In DT_Excel.Rows Where Object.Equals(row.Item("Name"), P.Vendor.Name.ItemCode) Select row).LastOrDefault
                If MsgBox("The vendor name: '" & P.Vendor.Name.ItemCode & "' is already existed in line number: " & (DT_Excel.Rows.IndexOf(DR_Error) + 2) & vbCrLf & "Do you want to continue?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, AppMsg) = MsgBoxResult.No Then
                    EndProcess()
                    Exit Sub
                End If
            End If

            ' Each code check skips blank cells, so the column is optional. It reports only the
            ' first row whose code is not a key of the matching table: 2 currency, 5 vendor group,
            ' 6 payable account, 3 payment term, 4 payment method.
            DR_Error = (From row As DataRow In DT_Excel.Rows Where String.IsNullOrEmpty(NullOK(row.Item("Currency Code"))).Equals(False) AndAlso Not P.DbTables.Tables(2).Rows.Contains(row.Item("Currency Code")) Select row).FirstOrDefault
            If Not IsNothing(DR_Error) Then
                MsgBox("Invalid Currency Code: '" & DR_Error.Item("Currency Code") & "' in Line Number: " & (DT_Excel.Rows.IndexOf(DR_Error) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DR_Error = (From row As DataRow In DT_Excel.Rows Where String.IsNullOrEmpty(NullOK(row.Item("Vendor Group Code"))).Equals(False) AndAlso Not P.DbTables.Tables(5).Rows.Contains(row.Item("Vendor Group Code")) Select row).FirstOrDefault
            If Not IsNothing(DR_Error) Then
                MsgBox("Invalid Vendor Group Code: '" & DR_Error.Item("Vendor Group Code") & "' in Line Number: " & (DT_Excel.Rows.IndexOf(DR_Error) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DR_Error = (From row As DataRow In DT_Excel.Rows Where String.IsNullOrEmpty(NullOK(row.Item("Payable Account"))).Equals(False) AndAlso Not P.DbTables.Tables(6).Rows.Contains(row.Item("Payable Account")) Select row).FirstOrDefault
            If Not IsNothing(DR_Error) Then
                MsgBox("Invalid Payable Account: '" & DR_Error.Item("Payable Account") & "' in Line Number: " & (DT_Excel.Rows.IndexOf(DR_Error) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DR_Error = (From row As DataRow In DT_Excel.Rows Where String.IsNullOrEmpty(NullOK(row.Item("Payment Term Code"))).Equals(False) AndAlso Not P.DbTables.Tables(3).Rows.Contains(row.Item("Payment Term Code")) Select row).FirstOrDefault
            If Not IsNothing(DR_Error) Then
                MsgBox("Invalid Payment Term Code: '" & DR_Error.Item("Payment Term Code") & "' in Line Number: " & (DT_Excel.Rows.IndexOf(DR_Error) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DR_Error = (From row As DataRow In DT_Excel.Rows Where String.IsNullOrEmpty(NullOK(row.Item("Payment Method Code"))).Equals(False) AndAlso Not P.DbTables.Tables(4).Rows.Contains(row.Item("Payment Method Code")) Select row).FirstOrDefault
            If Not IsNothing(DR_Error) Then
                MsgBox("Invalid Payment Method Code: '" & DR_Error.Item("Payment Method Code") & "' in Line Number: " & (DT_Excel.Rows.IndexOf(DR_Error) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' col_qty is the index of the last sheet column. AddVendor runs over every sheet row,
            ' active or not, and RecordCount is then taken from the rows in _dataSet.Tables(0).
            P.col_qty = DT_Excel.Columns.Count - 1
            Dim ListAll = (From dr As DataRow In DT_Excel.Rows).ToList
            ListAll.ForEach(AddressOf P.AddVendor)
            P.RecordCount = _dataSet.Tables(0).Rows.Count
            P.CurrentRecord = 1

            Me.BeginInvoke(New UiCallback(AddressOf P.StartProgress))

            ' AcceptChanges sets every row to Unchanged, so the loop alone decides what Update
            ' writes. In update mode, keys already found in table 0 become updates and the rest
            ' become inserts. Otherwise only new keys become inserts, and existing vendors stay
            ' Unchanged and are skipped.
            _dataSet.Tables(0).AcceptChanges()
            Dim MT_VEN_COL_HEADER As DataRow
            For Each MT_VEN_COL_HEADER In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New UiCallback(AddressOf P.ShowProgress))
                P.CurrentRecord += 1
                If UpdateModeRadio.Checked = True Then
                    If Not IsNothing(P.DbTables.Tables(0).Rows.Find(MT_VEN_COL_HEADER.Item(0))) Then
                        MT_VEN_COL_HEADER.SetModified()
                    Else
                        MT_VEN_COL_HEADER.SetAdded()
                    End If
                Else
                    If IsNothing(P.DbTables.Tables(0).Rows.Find(MT_VEN_COL_HEADER.Item(0))) Then
                        MT_VEN_COL_HEADER.SetAdded()
                    End If
                End If
                ' The one-millisecond pause per row gives the queued progress callbacks a chance
                ' to run.
                Threading.Thread.Sleep(1)
            Next

            ' Rows become Unchanged, so only rows that MarkAccountSetting changes are written.
            _dataSet.Tables(1).AcceptChanges()
            Dim ListAssign = (From dr As DataRow In _dataSet.Tables(1).Rows).ToList
            ListAssign.ForEach(AddressOf P.MarkAccountSetting)

            'do update
            IsUpdateDatabase = True

            ' The command builder derives the insert and update commands that Update needs from
            ' the adapter's select command, so it must exist before Update is called.
            Dim cb_1 As New MySqlCommandBuilder(_dataAdapters(0))

            _dataAdapters(0).Update(_dataSet.Tables(0))

            Dim cb_2 As New MySqlCommandBuilder(_dataAdapters(1))

            _dataAdapters(1).Update(_dataSet.Tables(1))

            ' The prefix counter is saved only when ids were generated, which keeps it in step
            ' with the ids just inserted.
            If ListActive.Count > 0 Then
                UpdateTable("dorvolio_sys_prefix", {"var_modid", "=", "MT-VEN"}, {"int_lastid", P.int_lastid})
            End If

            Me.BeginInvoke(New UiCallback(AddressOf P.FinishProgress))
            ' SHEET2 is optional. The lookup tables are reloaded so that vendors inserted above
            ' are present in table 0.
            If IsValidExcelSheet(FilePath, "SHEET2") Then
                Me.BeginInvoke(New UiCallback(AddressOf ClearProgress))
                _dataSet.Tables(2).Rows.Clear()

                Dim R As New VendorImportContext.SheetContext
                R.Parent = P
                P.DbTables = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString) 'master data
                With P.DbTables.Tables(0)
                    .PrimaryKey = New DataColumn() {P.DbTables.Tables(0).Columns(0)}
                End With
                With P.DbTables.Tables(8)
                    ' Table 8 is keyed on its second column, and table 9 on its first two columns
                    ' together.
                    .PrimaryKey = New DataColumn() {P.DbTables.Tables(8).Columns(1)}
                End With
                With P.DbTables.Tables(9)
                    .PrimaryKey = New DataColumn() {P.DbTables.Tables(9).Columns(0), P.DbTables.Tables(9).Columns(1)}
                End With

                R.DT_Excel2 = ExcelToDatatable(FilePath, "SHEET2")
                ' Field columns are all sheet columns except one named with the literal text
                ' "String.Empty" and those whose names start with Date or Param. AddFieldValues
                ' reads this list through the shared SheetContext.
                R.List = (From col As DataColumn In R.DT_Excel2.Columns Where col.ColumnName <> "String.Empty" AndAlso col.ColumnName.StartsWith("Date").Equals(False) AndAlso col.ColumnName.StartsWith("Param").Equals(False) Select col.ColumnName).ToList
                Dim ListAll2 = (From dr As DataRow In R.DT_Excel2.Rows).ToList
                ListAll2.ForEach(AddressOf R.AddFieldValues)
                P.RecordCount = _dataSet.Tables(2).Rows.Count
                P.CurrentRecord = 1

                Me.BeginInvoke(New UiCallback(AddressOf R.StartProgress))

                ' This follows the same reset-then-mark pattern as the account rows: after
                ' AcceptChanges, only the row states that MarkFieldValue sets are written by
                ' Update.
                _dataSet.Tables(2).AcceptChanges()
                Dim ListHeaderDetail = (From dr As DataRow In _dataSet.Tables(2).Rows).ToList
                ListHeaderDetail.ForEach(AddressOf R.MarkFieldValue)
                'do update
                IsUpdateDatabase = True

                ' The cb_1 variable is reused here to build commands for the third adapter.
                cb_1 = New MySqlCommandBuilder(_dataAdapters(2))

                _dataAdapters(2).Update(_dataSet.Tables(2))

                Me.BeginInvoke(New UiCallback(AddressOf R.FinishProgress))
            End If

            ' This is reached only when SHEET1, and SHEET2 if present, were written without an
            ' exception.
            CloseForm("import")

        Catch ex As Exception
            ' On any exception the error display is queued, EndProcess runs and a message box
            ' shows the text, and the form is not closed.
            Me.BeginInvoke(New UiCallback(AddressOf ShowMsgError))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

#End Region

End Class
