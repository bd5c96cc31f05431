' Imports membership cards from the worksheet "SHEET1" of an Excel file into the database.
' Reference tables come from a stored-procedure call and are shared with the spreadsheet checks
' and progress callbacks through one MembershipCardImportContext. Validation runs in a fixed
' order, and the first failing row stops the import with a message naming its spreadsheet line.
' Rows that pass are copied into the first table of _dataSet, marked as added or modified, and
' written through the first data adapter.
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Public Sub IMP_POS_CARD()
        Try
            Dim context As New MembershipCardImportContext With {.Owner = Me}
            With context
                ' Every check below reads these tables, so this load must come before them.
                .Data = GetProcedure("GALLATIX_1", "P1", FormName.ToString)
                .Data.Tables(0).PrimaryKey = New DataColumn() {.Data.Tables(0).Columns(0)}
                .Data.Tables(1).PrimaryKey = New DataColumn() {.Data.Tables(1).Columns(0)}
                .Data.Tables(2).PrimaryKey = New DataColumn() {.Data.Tables(2).Columns(0)}
                ' This table is keyed on its first two columns, so a lookup must match both
                ' values.
                .Data.Tables(3).PrimaryKey = New DataColumn() {.Data.Tables(3).Columns(0), .Data.Tables(3).Columns(1)}
                .Data.Tables(4).PrimaryKey = New DataColumn() {.Data.Tables(4).Columns(0)}
                ' The staging table is emptied so that rows from an earlier run are not written
                ' again.
                _dataSet.Tables(0).Rows.Clear()

                Dim tb As DataTable = ExcelToDatatable(FilePath, "SHEET1")
                Dim R As DataRow = Nothing

                .ExcludedCodesUpper = {"UNLIMITED PERIOD", "LIMITED PERIOD"}
                .ExcludedItemCodes = {"TRUE", "FALSE"}

                R = tb.Rows.Cast(Of DataRow).Where(Function(x) x.Item("CARD_ID") Is DBNull.Value).FirstOrDefault
                If Not IsNothing(R) Then
                    MsgBox("The membership card id cannot be blank. Please specify a membership card id in line number: " & tb.Rows.IndexOf(R) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                ' Rows are grouped by CARD_ID, and the first group holding more than one row is
                ' the duplicate reported.
                .Lookup = (From x As DataRow In tb.Rows.Cast(Of DataRow).AsEnumerable
                           Where Not IsDBNull(x!CARD_ID)
                           Group x By Name = New With {Key .ItemCode = x!CARD_ID} Into Group
                           Where Group.Count > 1).FirstOrDefault
                If Not IsNothing(.Lookup) Then
                    ' The last row the context's predicate matches is taken, so the message points
                    ' at the later copy.
                    R = tb.Rows.Cast(Of DataRow).Where(AddressOf .MatchesLookupItemCode).Select(Function(x) x).LastOrDefault
                    MsgBox("The membership card id: '" & .Lookup.Name.ItemCode & "' is already existed in line number: " & tb.Rows.IndexOf(R) + 2 & vbNewLine & "Do you want to continue?", MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                ' Each remaining check stops at the first row its context predicate flags, in this
                ' order: card type, customer, currency, location, expiry status, reset flag.
                R = tb.Rows.Cast(Of DataRow).Where(AddressOf .IsAbsentFromTable1Col2).FirstOrDefault
                If Not IsNothing(R) Then
                    MsgBox("Invalid card type in line number: " & tb.Rows.IndexOf(R) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                R = tb.Rows.Cast(Of DataRow).Where(AddressOf .IsAbsentFromTable2Col3).FirstOrDefault
                If Not IsNothing(R) Then
                    MsgBox("Invalid Customer ID in line number: " & tb.Rows.IndexOf(R) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                R = tb.Rows.Cast(Of DataRow).Where(AddressOf .IsAbsentFromTable3Pair).FirstOrDefault
                If Not IsNothing(R) Then
                    MsgBox("Invalid Currency in line number: " & tb.Rows.IndexOf(R) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                R = tb.Rows.Cast(Of DataRow).Where(AddressOf .IsAbsentFromTable4Col6).FirstOrDefault
                If Not IsNothing(R) Then
                    MsgBox("Invalid Locatioin ID in line number: " & tb.Rows.IndexOf(R) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                R = tb.Rows.Cast(Of DataRow).Where(AddressOf .IsNotExcludedCol10).FirstOrDefault
                If Not IsNothing(R) Then
                    MsgBox("Invalid Expiry Status in line number: " & tb.Rows.IndexOf(R) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                R = tb.Rows.Cast(Of DataRow).Where(AddressOf .IsNotExcludedCol13).FirstOrDefault
                If Not IsNothing(R) Then
                    MsgBox("Invalid Reset Credit When Expired in line number: " & tb.Rows.IndexOf(R) + 2, MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess()
                    Exit Sub
                End If
                .Security = New DORVOLIOSecurity
                ' Every spreadsheet row is passed to the context, which fills the staging table.
                tb.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .InsertVariationRow)
                .TotalRecords = _dataSet.Tables(0).Rows.Count
                .CurrentIndex = 1
                BeginInvoke(New UiCallback(AddressOf .ResetProgressBar))
                ' AcceptChanges marks every staged row Unchanged, so only the states set in the
                ' loop below decide what the adapter writes.
                _dataSet.Tables(0).AcceptChanges()
                For Each Row As DataRow In _dataSet.Tables(0).Rows
                    BeginInvoke(New UiCallback(AddressOf .UpdateProgressLabel))
                    .CurrentIndex += 1
                    ' In update mode an ID already in the reference table becomes an update and
                    ' any other ID an insert. In insert mode existing IDs stay Unchanged, and
                    ' Update skips them.
                    If UpdateModeRadio.Checked Then
                        If Not IsNothing(.Data.Tables(0).Rows.Find(Row.Item(0))) Then
                            Row.SetModified()
                        Else
                            Row.SetAdded()
                        End If
                    Else
                        If IsNothing(.Data.Tables(0).Rows.Find(Row.Item(0))) Then
                            Row.SetAdded()
                        End If
                    End If
                    System.Threading.Thread.Sleep(1)
                Next
                Me.IsUpdateDatabase = True
                ' The builder attaches itself to the adapter and supplies the insert and update
                ' commands that Update needs.
                Dim cb As New MySqlCommandBuilder(_dataAdapters(0))
                _dataAdapters(0).Update(_dataSet.Tables(0))
                ' BeginInvoke queues this progress change on the form's thread, like the other
                ' progress calls.
                BeginInvoke(New UiCallback(AddressOf .CompleteProgress))
                CloseForm("import")
            End With
        Catch ex As Exception
            ' Any exception, including one from the database write, ends here and is shown with
            ' its message.
            BeginInvoke(New UiCallback(Sub() lblLoading.Text = "Importing has been failed."))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
End Class
