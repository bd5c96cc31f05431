' Imports master data from the first sheet of an Excel file into the database: item groups with
' their account settings, and accounts. Each import loads reference tables from a stored procedure
' and keys them for lookups. It then checks the sheet one column at a time and stops at the first
' bad row, with a message that names that row's sheet line. Valid rows are copied into the form's
' shared dataset, and their row states decide whether the data adapters insert, update or skip
' them. Progress and closing are sent to the UI thread with BeginInvoke, and any exception ends
' the process with an error message.
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports System.ComponentModel
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CustomClass

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Imports Master"

    ''' <summary>
    ''' The checks run in a fixed order, and the first failing check stops the import, so a sheet
    ''' with several faults reports only one fault per run.
    ''' </summary>
    Public Sub ImportItemGroups()
        Try
            Dim iRow As DataRow
            Dim Dt As DataTable

            '----------Load Database to Datatable of Dataset----------
            Dim Data2 As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            Dim ImportFlags() As String = {"1", "0"}
            ' Keys on column 0 let Rows.Find look up existing groups (table 0), item types (table
            ' 1), accounts (table 2) and account columns (table 3). Table 4 is keyed on three
            ' columns instead.
            Data2.Tables(0).PrimaryKey = {Data2.Tables(0).Columns(0)}
            Data2.Tables(1).PrimaryKey = {Data2.Tables(1).Columns(0)}
            Data2.Tables(2).PrimaryKey = {Data2.Tables(2).Columns(0)}
            Data2.Tables(3).PrimaryKey = {Data2.Tables(3).Columns(0)}
            Data2.Tables(4).PrimaryKey = {Data2.Tables(4).Columns(0), Data2.Tables(4).Columns(1), Data2.Tables(4).Columns(2)}

            ' Clearing the table first keeps rows from an earlier import out of this write.
            _dataSet.Tables(0).Rows.Clear()
            SetColumnDefaults(_dataSet.Tables(0))
            Dt = ExcelToDatatable(FilePath, "SHEET1")

            iRow = Nothing
            ' The type must be one of the item types (table 1). A blank type is rejected.
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where Data2.Tables(1).Rows.Find(ToStr(iRow1.Item("Item Group Type"))) Is Nothing Select (iRow1)).FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("Invalid Item Group Type: '" & iRow.Item("Item Group Type") & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Name----------
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where ToStr(iRow1.Item("Name")) = "").FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("The name cannot be blank. Please specify a name in line number: " + CStr(Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Existing Item Group Name for Insert Case----------
            Dim ItemGroup = (From RowQ In Dt.Rows.Cast(Of DataRow).AsEnumerable Where RowQ.Item("Name").ToString <> "" Group By Name = New With {Key .ItemCode = RowQ.Item("Name")} Into Group Where Group.Count > 1).FirstOrDefault
            If IsNothing(ItemGroup) = False Then
                iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Name").ToString = ItemGroup.Name.ItemCode Select iRow1).LastOrDefault
                If MsgBox("The item group name: '" & ItemGroup.Name.ItemCode & "' is already existed in line number: " & (Dt.Rows.IndexOf(iRow) + 2) & vbCrLf & "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then EndProcess() : Exit Sub
            End If

            '----------Check Show on POS----------
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Show on POS").ToString <> "0" AndAlso iRow1.Item("Show on POS").ToString <> "1" Select iRow1).FirstOrDefault
            ' Only the exact texts "0" and "1" pass, so a blank cell, "true" or "1.0" stops the
            ' import.
            If IsNothing(iRow) = False Then MsgBox("Invalid Show on POS: '" & iRow.Item("Show on POS") & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Inactive----------
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Inactive").ToString <> "0" AndAlso iRow1.Item("Inactive").ToString <> "1" Select iRow1).FirstOrDefault
            ' Same rule as Show on POS: only "0" or "1".
            If IsNothing(iRow) = False Then MsgBox("Invalid Inactive: '" & iRow.Item("Inactive") & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Reference Data----------
            ' Table 3 names the account columns of the sheet (with the setting type and subgroup
            ' each one is kept under); a filled one must be an account of table 2.
            Dim AccountColumns As List(Of DataRow) = Data2.Tables(3).Rows.Cast(Of DataRow).Where(Function(A) Dt.Columns.Contains(A(0))).ToList
            ' Only the account columns the sheet actually has are checked and later written. A
            ' listed column that the sheet lacks is simply skipped.
            For Each Acc As DataRow In AccountColumns
                Dim KeyColumnName As String = Acc(0)
                ' A blank account cell is allowed and just adds no setting row. A filled cell must
                ' be a key of table 2.
                iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where ToStr(iRow1.Item(KeyColumnName)) <> "" AndAlso Data2.Tables(2).Rows.Find(ToStr(iRow1.Item(KeyColumnName))) Is Nothing Select iRow1).FirstOrDefault
                If IsNothing(iRow) = False Then MsgBox("Invalid " & KeyColumnName & ": '" & iRow.Item(KeyColumnName) & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            Next

            '----------Insert Data to Detatable----------
            Dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(iRow1)
                                                        Dim sRow As DataRow = _dataSet.Tables(0).NewRow
                                                        sRow("var_id") = ToStr(iRow1.Item("Item Group Code"))
                                                        sRow("var_name") = iRow1.Item("Name").ToString
                                                        sRow("var_img") = ToStr(iRow1.Item("Img"))
                                                        sRow("var_desc") = ToStr(iRow1.Item("Description"))
                                                        ' Find cannot return Nothing here, because the type
                                                        ' check above already rejected every unknown type.
                                                        sRow("var_type") = Data2.Tables(1).Rows.Find(ToStr(iRow1.Item("Item Group Type")))(0)
                                                        ' Fixed assets are never shown on POS, whatever the
                                                        ' sheet says.
                                                        sRow("tin_pos") = sRow("var_type") <> "Fixed Asset" AndAlso iRow1.Item("Show on POS").ToString = "1"
                                                        sRow("tin_inactive") = iRow1.Item("Inactive").ToString = "1"
                                                        ' Each filled account column gives the group one
                                                        ' account setting row, as the item group form saves it.
                                                        For Each Acc As DataRow In AccountColumns
                                                            ' The values go into the setting table in column
                                                            ' order: table 3 column 1, the group code, table 3
                                                            ' column 2, then the account from the sheet.
                                                            If ToStr(iRow1.Item(Acc(0))) <> "" Then _dataSet.Tables(1).Rows.Add(Acc(1), sRow("var_id"), Acc(2), ToStr(iRow1.Item(Acc(0))))
                                                        Next
                                                        _dataSet.Tables(0).Rows.Add(sRow)
                                                    End Sub)

            ' Edit Mode: Modified before Added
            Dim RowCount As Integer = _dataSet.Tables(0).Rows.Count
            Dim Progress As Integer = 1
            Me.BeginInvoke(Sub() StartProcess())
            ' AcceptChanges marks every new row Unchanged so the loop can set each state by hand.
            ' SetAdded and SetModified throw on rows that are not Unchanged.
            _dataSet.Tables(0).AcceptChanges()
            For Each tRow As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(Sub() ShowProcess(RowCount, Progress))
                Progress = Progress + 1
                ' In update mode, a code already in table 0 becomes Modified and a new code
                ' becomes Added. In insert mode, existing codes stay Unchanged, so the adapter
                ' skips them. Example: codes A (existing) and B (new) give Modified and Added in
                ' update mode, but Unchanged and Added otherwise.
                If UpdateModeRadio.Checked = True Then
                    If IsNothing(Data2.Tables(0).Rows.Find(tRow(0))) = False Then
                        tRow.SetModified()
                    Else
                        tRow.SetAdded()
                    End If
                Else
                    If IsNothing(Data2.Tables(0).Rows.Find(tRow(0))) = True Then tRow.SetAdded()
                End If
                Thread.Sleep(1)
            Next
            ' The rows of table 1 of the groups written are marked Added; those groups' settings
            ' of these types are deleted first (below), as the item group form does on a save.
            ' AcceptChanges comes first because SetAdded needs Unchanged rows.
            Dim Written As List(Of String) = _dataSet.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Unchanged).Select(Function(r) CStr(r(0))).ToList
            _dataSet.Tables(1).AcceptChanges()
            _dataSet.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(iRow1)
                                                                        ' iRow1(1) is the group code column, so setting rows
                                                                        ' of groups that were skipped stay Unchanged and are
                                                                        ' not written.
                                                                        If Written.Contains(iRow1(1)) Then iRow1.SetAdded()
                                                                    End Sub)

            '----------Update Data from Dataset to Database---------
            IsUpdateDatabase = True
            ' The command builder supplies the adapter's insert and update commands, built from
            ' its select command, when Update runs.
            Dim ImportCmd As New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))
            ' Runs between the two adapter updates, with one call per written group. The IN list
            ' holds the distinct setting types from table 3 column 1.
            Written.ForEach(Sub(G) DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", G, "AND", "var_type", "IN", Data2.Tables(3).Rows.Cast(Of DataRow).Select(Function(A) CStr(A(1))).Distinct.ToArray}))
            ImportCmd = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(_dataSet.Tables(1))

            Me.BeginInvoke(Sub() ShowProcess())
            ' Reached only when every write has succeeded; any exception goes to the handler below
            ' instead.
            CloseForm("import")
        Catch ex As Exception
            ' The handler closes the progress display and ends the process before showing the
            ' error text.
            Me.BeginInvoke(Sub() CloseProcess())
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

    ''' <summary>
    ''' Imports accounts with the same check, stage and write steps as ImportItemGroups. It writes
    ''' only table 0 and has no account setting rows or account column checks.
    ''' </summary>
    Public Sub ImportAccounts()
        Try
            Dim iRow As DataRow
            Dim Dt As DataTable

            Dim Data2 As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            Data2.Tables(0).PrimaryKey = {Data2.Tables(0).Columns(0)}
            Data2.Tables(1).PrimaryKey = {Data2.Tables(1).Columns(0)}
            Data2.Tables(2).PrimaryKey = {Data2.Tables(2).Columns(0)}

            _dataSet.Tables(0).Rows.Clear()
            Dt = ExcelToDatatable(FilePath, "SHEET1")

            '----------Check Name----------
            iRow = Nothing
            ' A name holding only what ToStr turns into an empty string counts as blank.
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where ToStr(iRow1.Item("Name")) = "").FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("The name cannot be blank. Please specify a name in line number: " + CStr(Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            ' Duplicate names are again only a warning, and the later copy's line is the one
            ' reported.
            Dim AccountGroup = (From RowQ In Dt.Rows.Cast(Of DataRow).AsEnumerable Where RowQ.Item("Name").ToString <> "" Group By Name = New With {Key .ItemCode = RowQ.Item("Name")} Into Group Where Group.Count > 1).FirstOrDefault
            If IsNothing(AccountGroup) = False Then
                iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Name").ToString = AccountGroup.Name.ItemCode Select iRow1).LastOrDefault
                If MsgBox("The account name: '" & AccountGroup.Name.ItemCode & "' is already existed in line number: " & (Dt.Rows.IndexOf(iRow) + 2) & vbCrLf & "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then EndProcess() : Exit Sub
            End If

            '----------Check Account Type ID----------
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Account Type ID").ToString = "" OrElse Data2.Tables(1).Rows.Find(iRow1.Item("Account Type ID").ToString) Is Nothing Select iRow1).FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("Invalid Account Type ID: '" & iRow.Item("Account Type ID") & "' in line number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Currency----------
            Dim CurrencyCode As String = "USD"
            Dim CurrRow As DataRow
            CurrRow = (From iRow1 In Data2.Tables(2).Rows.Cast(Of DataRow) Where iRow1.Item("var_id").ToString = "USD").FirstOrDefault
            If IsNothing(CurrRow) = False Then CurrencyCode = CStr(CurrRow.Item("var_id"))
            ' Collects the codes of the account types whose Currency flag is "1"; only accounts of
            ' these types may carry their own currency.
            Dim AccountCodes As List(Of String) = (From iRow1 In Data2.Tables(1).Rows.Cast(Of DataRow) Where iRow1.Item("Currency").ToString = "1" Select Code = iRow1.Item("code").ToString).ToList

            ' A non-blank Currency passes only on an account of one of those types and when it is
            ' found in table 2.
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where NullOK(iRow1.Item("Currency")) <> "" AndAlso (AccountCodes.Contains(iRow1.Item("Account Type ID").ToString) = False OrElse Data2.Tables(2).Rows.Find(iRow1.Item("Currency").ToString) Is Nothing) Select iRow1).FirstOrDefault
            ' A row whose type lacks the flag fails here if it has Currency EUR, even when EUR
            ' exists. The same row with a blank Currency passes.
            If IsNothing(iRow) = False Then MsgBox("Invalid Currency: '" & iRow.Item("Currency") & "' in line number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Insert Data to Detatable----------
            Dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(iRow1)
                                                        Dim sRow As DataRow = _dataSet.Tables(0).NewRow
                                                        ' The account code is the key, so update mode
                                                        ' matches existing accounts by code.
                                                        sRow("var_id") = iRow1.Item("Account Code").ToString
                                                        sRow("var_name") = iRow1.Item("Name").ToString
                                                        ' The type id comes from the account type row.
                                                        sRow("int_typeid") = Data2.Tables(1).Rows.Find(iRow1.Item("Account Type ID").ToString)("var_id")
                                                        ' A blank Currency gets the fallback code. Otherwise
                                                        ' the stored code comes from the table 2 row that
                                                        ' the check already found.
                                                        If NullOK(iRow1.Item("Currency")) = "" Then sRow("var_cur") = CurrencyCode Else sRow("var_cur") = Data2.Tables(2).Rows.Find(iRow1.Item("Currency").ToString)("var_id")
                                                        ' Unlike the other text columns, Description is
                                                        ' copied as the raw cell value, without ToStr.
                                                        sRow("var_desc") = iRow1.Item("Description")
                                                        ' This import does not check Inactive, so any value
                                                        ' other than "1", blank included, is saved as
                                                        ' active.
                                                        sRow("tin_inactive") = iRow1.Item("Inactive").ToString = "1"
                                                        _dataSet.Tables(0).Rows.Add(sRow)
                                                    End Sub)

            ' Edit Mode: Modified before Added
            Dim RowCount As Integer = _dataSet.Tables(0).Rows.Count
            Dim Progress As Integer = 1
            Me.BeginInvoke(Sub() StartProcess())
            ' Same state rules as in ImportItemGroups: existing codes are updated only in update
            ' mode, and new codes are always inserted.
            _dataSet.Tables(0).AcceptChanges()
            For Each tRow As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(Sub() ShowProcess(RowCount, Progress))
                Progress = Progress + 1
                If UpdateModeRadio.Checked = True Then
                    If IsNothing(Data2.Tables(0).Rows.Find(tRow(0))) = False Then
                        tRow.SetModified()
                    Else
                        tRow.SetAdded()
                    End If
                Else
                    If IsNothing(Data2.Tables(0).Rows.Find(tRow(0))) = True Then tRow.SetAdded()
                End If
                ' Pauses one millisecond per row, so a sheet of 1,000 rows adds at least about a
                ' second.
                Thread.Sleep(1)
            Next

            '----------Update Data from Dataset to Database---------
            IsUpdateDatabase = True
            Dim ImportCmd As New MySqlCommandBuilder(_dataAdapters(0))
            ' Only rows marked Added or Modified reach the database; Unchanged rows produce no
            ' command.
            _dataAdapters(0).Update(_dataSet.Tables(0))

            Me.BeginInvoke(Sub() ShowProcess())
            ' Closes the form only after the write has succeeded.
            CloseForm("import")
        Catch ex As Exception
            Me.BeginInvoke(Sub() CloseProcess())
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

#End Region

End Class
