Imports MySql.Data.MySqlClient
Imports System.Threading
Imports System.ComponentModel
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CustomClass

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Imports Master"

    Public Sub ImportItemGroups()
        Try
            Dim iRow As DataRow
            Dim Dt As DataTable

            '----------Load Database to Datatable of Dataset----------
            Dim Data2 As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            Dim ImportFlags() As String = {"1", "0"}
            ' Rows.Find needs a primary key. Table 4 is keyed on its first three columns.
            Data2.Tables(0).PrimaryKey = {Data2.Tables(0).Columns(0)}
            Data2.Tables(1).PrimaryKey = {Data2.Tables(1).Columns(0)}
            Data2.Tables(2).PrimaryKey = {Data2.Tables(2).Columns(0)}
            Data2.Tables(3).PrimaryKey = {Data2.Tables(3).Columns(0)}
            Data2.Tables(4).PrimaryKey = {Data2.Tables(4).Columns(0), Data2.Tables(4).Columns(1), Data2.Tables(4).Columns(2)}

            _dataSet.Tables(0).Rows.Clear()
            Dt = ExcelToDatatable(FilePath, "SHEET1")

            iRow = Nothing
            ' The type must equal one of these three names exactly. A blank type is rejected.
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where Not (ToStr(iRow1.Item("Item Group Type")) = "TRADE ITEM" OrElse ToStr(iRow1.Item("Item Group Type")) = "NON TRADE ITEM" OrElse ToStr(iRow1.Item("Item Group Type")) = "FIXED ASSET") Select (iRow1)).FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("Invalid Item Group Type: '" & iRow.Item("Item Group Type") & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Name----------
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where ToStr(iRow1.Item("Name")) = "").FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("The name cannot be blank. Please specify a name in line number: " + CStr(Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Existing Item Group Name for Insert Case----------
            Dim ItemGroup = (From RowQ In Dt.Rows.Cast(Of DataRow).AsEnumerable Where RowQ.Item("Name").ToString <> "" Group By Name = New With {Key .ItemCode = RowQ.Item("Name")} Into Group Where Group.Count > 1).FirstOrDefault
            If IsNothing(ItemGroup) = False Then
                iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Name").ToString = ItemGroup.Name.ItemCode Select iRow1).LastOrDefault
                ' DefaultButton2 makes No the default, so pressing Enter cancels the import.
                If MsgBox("The item group name: '" & ItemGroup.Name.ItemCode & "' is already existed in line number: " & (Dt.Rows.IndexOf(iRow) + 2) & vbCrLf & "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then EndProcess() : Exit Sub
            End If

            '----------Check Show on POS----------
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Show on POS").ToString <> "0" AndAlso iRow1.Item("Show on POS").ToString <> "1" Select iRow1).FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("Invalid Show on POS: '" & iRow.Item("Show on POS") & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Inactive----------
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Inactive").ToString <> "0" AndAlso iRow1.Item("Inactive").ToString <> "1" Select iRow1).FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("Invalid Inactive: '" & iRow.Item("Inactive") & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Check Reference Data----------
            Dim KeyColumnName As String = ""
            Dim AccountCode1 As String = "AC1"
            Dim AccountCode2 As String = "AC2"
            Dim AccountCode3 As String = "AC3"
            Dim AccountCode4 As String = "AC4"
            Dim AccountCode5 As String = "AC5"
            ' Walks table 2 in row order. Each test uses the code found by the one before, so a
            ' level links only if its parent row comes earlier. KeyColumnName ends as the deepest
            ' AC column reached.
            Data2.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(iRow1)
                                                                     If iRow1.Item("var_parent").ToString = "AC1" AndAlso iRow1.Item("var_id") = "CO" Then KeyColumnName = "AC1" : AccountCode1 = ToStr(iRow1.Item("var_id"))
                                                                     If iRow1.Item("var_parent").ToString = AccountCode1 AndAlso iRow1.Item("var_id") = "IBS" Then KeyColumnName = "AC2" : AccountCode2 = ToStr(iRow1.Item("var_id"))
                                                                     If iRow1.Item("var_parent").ToString = AccountCode2 AndAlso iRow1.Item("var_id") = "IBS0" Then KeyColumnName = "AC3" : AccountCode3 = ToStr(iRow1.Item("var_id"))
                                                                     If iRow1.Item("var_parent").ToString = AccountCode3 AndAlso iRow1.Item("var_id") = "FC0" Then KeyColumnName = "AC4" : AccountCode4 = ToStr(iRow1.Item("var_id"))
                                                                     If iRow1.Item("var_parent").ToString = AccountCode4 AndAlso iRow1.Item("var_id") = "FR0" Then KeyColumnName = "AC5" : AccountCode5 = ToStr(iRow1.Item("var_id"))
                                                                 End Sub)

            ' Only TRADE ITEM rows carry account links, and only the column chosen above is
            ' checked against table 2.
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where iRow1.Item("Item Group Type").ToString = "TRADE ITEM" AndAlso Data2.Tables(2).Rows.Find(iRow1.Item(KeyColumnName)) Is Nothing Select iRow1).FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("Invalid " & KeyColumnName & ": '" & iRow.Item(KeyColumnName) & "' in Line Number: " & (Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            '----------Insert Data to Detatable----------
            Dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(iRow1)
                                                        Dim sRow As DataRow = _dataSet.Tables(0).NewRow
                                                        ' The key is Name-Type-1. For example, "Drinks" of
                                                        ' type "TRADE ITEM" gives "Drinks-TRADE ITEM-1", and
                                                        ' the same name under another type is a different
                                                        ' key.
                                                        sRow(0) = iRow1.Item("Name").ToString + "-" + iRow1.Item("Item Group Type").ToString + "-1"
                                                        sRow(1) = iRow1.Item("Name").ToString
                                                        sRow(2) = iRow1.Item("Img").ToString
                                                        sRow(3) = ToStr(iRow1.Item("Description"))
                                                        sRow(4) = iRow1.Item("Item Group Type").ToString
                                                        If iRow1.Item("Item Group Type").ToString <> "FIXED ASSET" Then
                                                            If iRow1.Item("Parent Name").ToString = "" Then
                                                                sRow(5) = "0"
                                                            Else
                                                                ' The parent key uses this row's own type, so a
                                                                ' parent is found only among groups of the same
                                                                ' type. A row with no parent stores "0".
                                                                sRow(5) = iRow1.Item("Parent Name").ToString + "-" + iRow1.Item("Item Group Type").ToString + "-1"
                                                            End If
                                                            If iRow1.Item("Show on POS").ToString = "2" OrElse iRow1.Item("Show on POS").ToString = "0" Then sRow(18) = "0" Else sRow(18) = iRow1.Item("Show on POS")
                                                        Else
                                                            ' Fixed assets always get no parent and are never
                                                            ' shown on POS, whatever the sheet says.
                                                            sRow(5) = "0"
                                                            sRow(18) = "0"
                                                        End If
                                                        If iRow1.Item("Item Group Type").ToString = "TRADE ITEM" Then
                                                            ' Each of AC1 to AC5 must name a row in table 2. Its
                                                            ' code and var_id are stored as a pair in columns 6
                                                            ' to 15.
                                                            sRow(6) = Data2.Tables(2).Rows.Find(iRow1.Item("AC1"))("code").ToString
                                                            sRow(7) = CStr(Data2.Tables(2).Rows.Find(iRow1.Item("AC1")).Item("var_id"))
                                                            sRow(8) = Data2.Tables(2).Rows.Find(iRow1.Item("AC2"))("code").ToString
                                                            sRow(9) = CStr(Data2.Tables(2).Rows.Find(iRow1.Item("AC2")).Item("var_id"))
                                                            sRow(10) = Data2.Tables(2).Rows.Find(iRow1.Item("AC3"))("code").ToString
                                                            sRow(11) = CStr(Data2.Tables(2).Rows.Find(iRow1.Item("AC3")).Item("var_id"))
                                                            sRow(12) = Data2.Tables(2).Rows.Find(iRow1.Item("AC4"))("code").ToString
                                                            sRow(13) = CStr(Data2.Tables(2).Rows.Find(iRow1.Item("AC4")).Item("var_id"))
                                                            sRow(14) = Data2.Tables(2).Rows.Find(iRow1.Item("AC5"))("code").ToString
                                                            sRow(15) = CStr(Data2.Tables(2).Rows.Find(iRow1.Item("AC5")).Item("var_id"))
                                                        Else
                                                            ' Non-trade groups get empty codes and id 0 in all
                                                            ' five pairs.
                                                            sRow(6) = ""
                                                            sRow(7) = 0
                                                            sRow(8) = ""
                                                            sRow(9) = 0
                                                            sRow(10) = ""
                                                            sRow(11) = 0
                                                            sRow(12) = ""
                                                            sRow(13) = 0
                                                            sRow(14) = ""
                                                            sRow(15) = 0
                                                        End If
                                                        ' Any value other than "0" is stored as "1".
                                                        If iRow1.Item("Inactive").ToString = "0" Then sRow(44) = "0" Else sRow(44) = "1"
                                                        _dataSet.Tables(0).Rows.Add(sRow)
                                                    End Sub)

            ' Edit Mode: Modified before Added
            Dim RowCount As Integer = _dataSet.Tables(0).Rows.Count
            Dim Progress As Integer = 1
            Me.BeginInvoke(Sub() StartProcess())
            ' AcceptChanges marks every new row Unchanged, which SetAdded and SetModified require.
            ' Each row's state is then set one by one below. Without this step every row would
            ' stay Added and be inserted.
            _dataSet.Tables(0).AcceptChanges()
            For Each tRow As DataRow In _dataSet.Tables(0).Rows
                ' BeginInvoke returns at once. The lambda reads Progress when it runs on the UI
                ' thread, so the value shown may be ahead of this row.
                Me.BeginInvoke(Sub() ShowProcess(RowCount, Progress))
                Progress = Progress + 1
                If UpdateModeRadio.Checked = True Then
                    ' Rows are matched on column 0, the key built above, against the primary key
                    ' set on table 0 of Data2.
                    If IsNothing(Data2.Tables(0).Rows.Find(tRow(0))) = False Then
                        tRow.SetModified()
                    Else
                        tRow.SetAdded()
                    End If
                Else
                    ' In insert mode a row whose key already exists stays Unchanged, so Update
                    ' skips it and the stored record is left as it is.
                    If IsNothing(Data2.Tables(0).Rows.Find(tRow(0))) = True Then tRow.SetAdded()
                End If
                Thread.Sleep(1)
            Next
            ' Every row of table 1 is marked Added, so all of them are inserted whatever the mode.
            ' AcceptChanges comes first because SetAdded needs Unchanged rows.
            _dataSet.Tables(1).AcceptChanges()
            _dataSet.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(iRow1)
                                                                        iRow1.SetAdded()
                                                                    End Sub)

            '----------Update Data from Dataset to Database---------
            IsUpdateDatabase = True
            ' The command builder derives the INSERT and UPDATE statements from the adapter's
            ' select command, so it must exist before Update is called.
            Dim ImportCmd As New MySqlCommandBuilder(_dataAdapters(0))
            ' Table 0 is written before table 1.
            _dataAdapters(0).Update(_dataSet.Tables(0))
            ImportCmd = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(_dataSet.Tables(1))

            Me.BeginInvoke(Sub() ShowProcess())
            CloseForm("import")
        Catch ex As Exception
            Me.BeginInvoke(Sub() CloseProcess())
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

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
            ' A blank name stops the import at the first such row.
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where ToStr(iRow1.Item("Name")) = "").FirstOrDefault
            If IsNothing(iRow) = False Then MsgBox("The name cannot be blank. Please specify a name in line number: " + CStr(Dt.Rows.IndexOf(iRow) + 2), MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub

            ' This is the same duplicate check as for item groups: only the first duplicated name
            ' is reported, at its last line.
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
            ' These are the codes of the account types whose Currency flag is "1".
            Dim AccountCodes As List(Of String) = (From iRow1 In Data2.Tables(1).Rows.Cast(Of DataRow) Where iRow1.Item("Currency").ToString = "1" Select Code = iRow1.Item("code").ToString).ToList

            ' A non-blank Currency passes only on an account of one of those types and when it is
            ' found in table 2.
            iRow = (From iRow1 In Dt.Rows.Cast(Of DataRow) Where NullOK(iRow1.Item("Currency")) <> "" AndAlso (AccountCodes.Contains(iRow1.Item("Account Type ID").ToString) = False OrElse Data2.Tables(2).Rows.Find(iRow1.Item("Currency").ToString) Is Nothing) Select iRow1).FirstOrDefault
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
                                                        If NullOK(iRow1.Item("Currency")) = "" Then sRow("var_cur") = CurrencyCode Else sRow("var_cur") = Data2.Tables(2).Rows.Find(iRow1.Item("Currency").ToString)("var_id")
                                                        sRow("var_desc") = iRow1.Item("Description")
                                                        sRow("tin_inactive") = iRow1.Item("Inactive").ToString = "1"
                                                        _dataSet.Tables(0).Rows.Add(sRow)
                                                    End Sub)

            ' Edit Mode: Modified before Added
            Dim RowCount As Integer = _dataSet.Tables(0).Rows.Count
            Dim Progress As Integer = 1
            Me.BeginInvoke(Sub() StartProcess())
            ' As for item groups, rows are reset to Unchanged so that each can be marked Added or
            ' Modified.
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
                    ' In insert mode, accounts that already exist are left Unchanged and skipped.
                    If IsNothing(Data2.Tables(0).Rows.Find(tRow(0))) = True Then tRow.SetAdded()
                End If
                Thread.Sleep(1)
            Next

            '----------Update Data from Dataset to Database---------
            IsUpdateDatabase = True
            Dim ImportCmd As New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))

            Me.BeginInvoke(Sub() ShowProcess())
            CloseForm("import")
        Catch ex As Exception
            Me.BeginInvoke(Sub() CloseProcess())
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

#End Region

End Class
