' Imports a five-sheet membership card type workbook into the database, and checks every sheet
' against reference data before anything is written. A context object holds the lookup tables, the
' code lists and the progress counters. The validators and the UI progress callbacks both use it.
' Once every check passes, each sheet row goes to its own per-sheet method. Each of six dataset
' tables then has its row states set: a new key becomes an insert, and an existing key becomes an
' update or is left alone, depending on the mode. All six tables are written through MySQL data
' adapters inside one transaction scope.
Imports System.Threading
Imports System.Drawing.Printing
Imports CustomClass

Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Every UI change goes through BeginInvoke, and the method sleeps between rows, so it is
    ''' written to run off the UI thread. Any failed check shows a message, calls EndProcess and
    ''' returns before the database is touched.
    ''' </summary>
    Public Sub IMP_POS_CARD_TYPE()
        Try

            ' Shared state for this import: the reference data, the code lists, the repeated group
            ' found, the existing keys and the progress counters read by the callbacks.
            Dim params As New MembershipCardTypeImportContext
            With params
                .Form = Me
                ' Loads the reference tables used to validate sheet rows and to decide between
                ' insert and update. At least ten tables are indexed below.
                .Data = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
                ' Rows.Find needs a primary key and throws without one. The key column order must
                ' match the value arrays passed to Find later, for example row(0), row(1), row(2)
                ' against table 9.
                .Data.Tables(0).PrimaryKey = {.Data.Tables(0).Columns(0)}
                .Data.Tables(1).PrimaryKey = {.Data.Tables(1).Columns(0)}
                .Data.Tables(2).PrimaryKey = {.Data.Tables(2).Columns(0)}
                .Data.Tables(3).PrimaryKey = {.Data.Tables(3).Columns(0), .Data.Tables(3).Columns(1)}
                .Data.Tables(4).PrimaryKey = {.Data.Tables(4).Columns(0)}
                .Data.Tables(5).PrimaryKey = {.Data.Tables(5).Columns(0), .Data.Tables(5).Columns(1), .Data.Tables(5).Columns(2)}
                .Data.Tables(6).PrimaryKey = {.Data.Tables(6).Columns(0), .Data.Tables(6).Columns(1), .Data.Tables(6).Columns(2)}
                .Data.Tables(7).PrimaryKey = {.Data.Tables(7).Columns(0), .Data.Tables(7).Columns(1)}
                .Data.Tables(8).PrimaryKey = {.Data.Tables(8).Columns(0), .Data.Tables(8).Columns(1), .Data.Tables(8).Columns(2)}
                .Data.Tables(9).PrimaryKey = {.Data.Tables(9).Columns(0), .Data.Tables(9).Columns(1), .Data.Tables(9).Columns(2)}
            End With

            ' Rows.Clear removes rows outright rather than marking them deleted, so Update issues
            ' no DELETE for them, and rows from an earlier run are not written again.
            _dataSet.Tables(0).Rows.Clear()
            _dataSet.Tables(1).Rows.Clear()
            _dataSet.Tables(2).Rows.Clear()
            _dataSet.Tables(3).Rows.Clear()
            _dataSet.Tables(4).Rows.Clear()
            _dataSet.Tables(5).Rows.Clear()
            ' All five sheets are read before any check runs. Every check below reports only the
            ' first offending row, so the user fixes the sheet and runs the import again.
            Dim table1 As DataTable = ExcelToDatatable(FilePath, "SHEET1")
            Dim table2 As DataTable = ExcelToDatatable(FilePath, "SHEET2")
            Dim table3 As DataTable = ExcelToDatatable(FilePath, "SHEET3")
            Dim table4 As DataTable = ExcelToDatatable(FilePath, "SHEET4")
            Dim table5 As DataTable = ExcelToDatatable(FilePath, "SHEET5")


            ' Reused to hold the offending row of each check in turn.
            Dim rowTable1 As DataRow = Nothing

            params.ExcludedCodes = {"ALL ITEMS", "SELECTED ITEMS", "ALL ITEMS EXCLUDE SELECTED"}
            params.BlockedCodes = {"TRUE", "FALSE"}

            'Find Check null
            rowTable1 = (From row As DataRow In table1.Rows Where IsDBNull(row(0))).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("The membership card id cannot be blank. Please specify a membership card id in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check duplicate
            params.RepeatedGroup = (From row As DataRow In table1.Rows
                                   Where Not IsDBNull(row(0))
                                   Group By Name = New With {Key .ItemCode = row(0)} Into Rows = Group
                                   Where Rows.Count() > 1).FirstOrDefault()
            If Not IsNothing(params.RepeatedGroup) Then
                rowTable1 = (From row As DataRow In table1.Rows Where params.IsRowOfRepeatedId(row) Select row).LastOrDefault()
                ' The box has only an OK button, so a repeated id always ends the import whatever
                ' the wording says.
                MsgBox("The membership card id: '" & params.RepeatedGroup.Name.ItemCode & "' is already existed in line number: " & table1.Rows.IndexOf(rowTable1) + 2 & vbCrLf & "Do you want to continue?", vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check null
            rowTable1 = (From row As DataRow In table1.Rows Where IsDBNull(row(1))).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("The membership card name cannot be blank. Please specify a membership card name in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check duplicate
            params.RepeatedGroup = (From row As DataRow In table1.Rows
                                   Where Not IsDBNull(row(0))
                                   Group By Name = New With {Key .ItemCode = row(1)} Into Rows = Group
                                   Where Rows.Count() > 1).FirstOrDefault()
            If Not IsNothing(params.RepeatedGroup) Then
                rowTable1 = (From row As DataRow In table1.Rows Where params.IsRowOfRepeatedName(row) Select row).LastOrDefault()
                ' Unlike the id check, this one lets the user choose. Yes keeps duplicate names
                ' and goes on; No, the default button, stops the import.
                If MsgBox("The name: '" & params.RepeatedGroup.Name.ItemCode & "' is already existed in line number: " & table1.Rows.IndexOf(rowTable1) + 2 & vbCrLf & "Do you want to continue?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                    EndProcess()
                    Exit Sub
                End If
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.InvalidDiscountType(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid discount type in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.InvalidPayType(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid payment type in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.InvalidCardPayableAccount(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid card payable account in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.InvalidSavingPointAccount(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid saving point account in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsUnmatchedTable1Col10(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid Card Dicount account in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsUnmatchedTable1Col11(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid Card Service Charge account in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol12(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid amount refillable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol13(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid amount adjustable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol14(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid amount refundable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol15(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid amount transferable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol16(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid point refillable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol17(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid point adjustable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol18(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid point refundable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol19(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid point transferable value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table1.Rows Where params.IsNotBlockedCol20(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid Inactive value in line number: " & table1.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' CStr would throw on DBNull, but null ids were rejected above. The key list is built
            ' only after SHEET1 has passed, and before the checks on the other sheets run.
            params.ExistingKeys = (From row As DataRow In table1.Rows Select CStr(row(0))).ToArray

            'Find Check invalid
            rowTable1 = (From row As DataRow In table2.Rows Where params.IsAbsentFromTable0Col0(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid membership card type id in SHEET2 in line number: " & table2.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table2.Rows Where params.IsAbsentFromTable2Col1(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid item id in SHEET2 in line number: " & table2.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table2.Rows Where params.IsAbsentFromTable3Pair(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid uom id in SHEET2 in line number: " & table2.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table3.Rows Where params.IsAbsentFromTable0Col0Check(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid membership card type id in SHEET3 in line number: " & table3.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table3.Rows Where params.IsAbsentFromTable2Col1Check(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid item id in SHEET3 in line number: " & table3.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table3.Rows Where params.IsAbsentFromTable3PairCheck(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid uom id in SHEET3 in line number: " & table3.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table4.Rows Where params.IsAbsentFromTable0Col0Recheck(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid membership card type id in SHEET4 in line number: " & table4.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table4.Rows Where params.IsAbsentFromTable4Col1(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid currency code in SHEET4 in line number: " & table4.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table4.Rows Where IsInvalidConversionAmount(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid amount in SHEET4 in line number: " & table4.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table4.Rows Where IsInvalidConversionPoint(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid point in SHEET4 in line number: " & table4.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Find Check invalid
            rowTable1 = (From row As DataRow In table5.Rows Where params.IsAbsentFromTable0Col0Again(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid membership card type id in SHEET5 in line number: " & table5.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table5.Rows Where params.IsAbsentFromTable2Col1Again(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid item id in SHEET5 in line number: " & table5.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table5.Rows Where params.IsAbsentFromTable3PairAgain(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid uom id in SHEET5 in line number: " & table5.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Find Check invalid
            rowTable1 = (From row As DataRow In table5.Rows Where IsInvalidItemPoint(row)).FirstOrDefault
            If Not IsNothing(rowTable1) Then
                MsgBox("Invalid point in SHEET5 in line number: " & table5.Rows.IndexOf(rowTable1) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If


            'BEGIN SET DEFAULTS HERE

            table1.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddCardType)
            table2.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddDiscountItem)
            table3.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddPaymentItem)
            table4.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddPointConversion)
            table5.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddItemPoint)

            'BEGIN PROCESS
            params.TotalRecords = _dataSet.Tables(0).Rows.Count
            params.CurrentIndex = 1
            ' BeginInvoke queues the call on the UI thread and returns at once, so the callback
            ' may read a counter already advanced by this loop.
            Me.BeginInvoke(New UiCallback(AddressOf params.ResetProgressBar))
            ' AcceptChanges makes every row Unchanged. SetAdded and SetModified work only on
            ' Unchanged rows, and Update skips rows left Unchanged, so only the rows marked below
            ' are written.
            _dataSet.Tables(0).AcceptChanges()
            For Each row As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New UiCallback(AddressOf params.UpdateProgressLabel))
                params.CurrentIndex = params.CurrentIndex + 1
                ' Update mode: a key already in the reference data becomes an UPDATE, and any
                ' other key becomes an INSERT.
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(params.Data.Tables(0).Rows.Find(row(0))) Then
                        'Update
                        row.SetModified()
                    Else
                        'Add
                        row.SetAdded()
                    End If
                Else
                    ' Insert-only mode: a key already in the reference data stays Unchanged and is
                    ' skipped. If id "A" exists and "B" does not, only "B" is inserted.
                    If IsNothing(params.Data.Tables(0).Rows.Find(row(0))) Then
                        'Add
                        row.SetAdded()
                    End If
                End If
                ' Pauses about 1 ms per row, which gives the UI thread room to run the queued
                ' updates. For example, 1000 rows add at least a second.
                Threading.Thread.Sleep(1)
            Next

            params.TotalRecords = _dataSet.Tables(1).Rows.Count
            params.CurrentIndex = 1
            Me.BeginInvoke(New UiCallback(AddressOf params.ResetProgressBarB))
            _dataSet.Tables(1).AcceptChanges()
            For Each row As DataRow In _dataSet.Tables(1).Rows
                Me.BeginInvoke(New UiCallback(AddressOf params.UpdateProgressLabelB))
                params.CurrentIndex = params.CurrentIndex + 1
                If UpdateModeRadio.Checked Then
                    ' Detail rows of table 1 are matched on three key columns against reference
                    ' table 9.
                    If Not IsNothing(params.Data.Tables(9).Rows.Find({row(0), row(1), row(2)})) Then
                        'Update
                        row.SetModified()
                    Else
                        'Add
                        row.SetAdded()
                    End If
                Else
                    If IsNothing(params.Data.Tables(9).Rows.Find({row(0), row(1), row(2)})) Then
                        'Add
                        row.SetAdded()
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next

            params.TotalRecords = _dataSet.Tables(2).Rows.Count
            params.CurrentIndex = 1
            Me.BeginInvoke(New UiCallback(AddressOf params.ResetProgressBarC))
            _dataSet.Tables(2).AcceptChanges()
            For Each row As DataRow In _dataSet.Tables(2).Rows
                Me.BeginInvoke(New UiCallback(AddressOf params.UpdateProgressLabelC))
                params.CurrentIndex = params.CurrentIndex + 1
                If UpdateModeRadio.Checked Then
                    ' Table 2 is matched on three key columns against reference table 5.
                    If Not IsNothing(params.Data.Tables(5).Rows.Find({row(0), row(1), row(2)})) Then
                        'Update
                        row.SetModified()
                    Else
                        'Add
                        row.SetAdded()
                    End If
                Else
                    If IsNothing(params.Data.Tables(5).Rows.Find({row(0), row(1), row(2)})) Then
                        'Add
                        row.SetAdded()
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next

            params.TotalRecords = _dataSet.Tables(3).Rows.Count
            params.CurrentIndex = 1
            Me.BeginInvoke(New UiCallback(AddressOf params.ResetProgressBarD))
            _dataSet.Tables(3).AcceptChanges()
            For Each row As DataRow In _dataSet.Tables(3).Rows
                Me.BeginInvoke(New UiCallback(AddressOf params.UpdateProgressLabelD))
                params.CurrentIndex = params.CurrentIndex + 1
                If UpdateModeRadio.Checked Then
                    ' Table 3 is matched on three key columns against reference table 6.
                    If Not IsNothing(params.Data.Tables(6).Rows.Find({row(0), row(1), row(2)})) Then
                        'Update
                        row.SetModified()
                    Else
                        'Add
                        row.SetAdded()
                    End If
                Else
                    If IsNothing(params.Data.Tables(6).Rows.Find({row(0), row(1), row(2)})) Then
                        'Add
                        row.SetAdded()
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next

            params.TotalRecords = _dataSet.Tables(4).Rows.Count
            params.CurrentIndex = 1
            Me.BeginInvoke(New UiCallback(AddressOf params.ResetProgressBarE))
            _dataSet.Tables(4).AcceptChanges()
            For Each row As DataRow In _dataSet.Tables(4).Rows
                Me.BeginInvoke(New UiCallback(AddressOf params.UpdateProgressLabelE))
                params.CurrentIndex = params.CurrentIndex + 1
                If UpdateModeRadio.Checked Then
                    ' Table 4 is matched against reference table 7 on a two-column key, the same
                    ' shape as the key set on that table above.
                    If Not IsNothing(params.Data.Tables(7).Rows.Find({row(0), row(1)})) Then
                        'Update
                        row.SetModified()
                    Else
                        'Add
                        row.SetAdded()
                    End If
                Else
                    If IsNothing(params.Data.Tables(7).Rows.Find({row(0), row(1)})) Then
                        'Add
                        row.SetAdded()
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next

            params.TotalRecords = _dataSet.Tables(5).Rows.Count
            params.CurrentIndex = 1
            Me.BeginInvoke(New UiCallback(AddressOf params.ResetProgressBarF))
            _dataSet.Tables(5).AcceptChanges()
            For Each row As DataRow In _dataSet.Tables(5).Rows
                Me.BeginInvoke(New UiCallback(AddressOf params.UpdateProgressLabelF))
                params.CurrentIndex = params.CurrentIndex + 1
                If UpdateModeRadio.Checked Then
                    ' Table 5 is matched on three key columns against reference table 8.
                    If Not IsNothing(params.Data.Tables(8).Rows.Find({row(0), row(1), row(2)})) Then
                        'Update
                        row.SetModified()
                    Else
                        'Add
                        row.SetAdded()
                    End If
                Else
                    If IsNothing(params.Data.Tables(8).Rows.Find({row(0), row(1), row(2)})) Then
                        'Add
                        row.SetAdded()
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next

            ' Set just before the database writes begin.
            IsUpdateDatabase = True

            ' Each Update call writes one table, all in one transaction. If a later call throws,
            ' the scope is left without Complete, so the tables already written are rolled back,
            ' and the catch block reports the error.
            Using Scope As New Transactions.TransactionScope()
                ' The command builder attaches to the adapter and supplies the INSERT and UPDATE
                ' commands that Update runs for Added and Modified rows. The variable is only
                ' reassigned, but each adapter needs its own builder.
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(_dataAdapters(0))
                _dataAdapters(0).Update(_dataSet.Tables(0))
                cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(_dataAdapters(1))
                _dataAdapters(1).Update(_dataSet.Tables(1))
                cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(_dataAdapters(2))
                _dataAdapters(2).Update(_dataSet.Tables(2))
                cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(_dataAdapters(3))
                _dataAdapters(3).Update(_dataSet.Tables(3))
                cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(_dataAdapters(4))
                _dataAdapters(4).Update(_dataSet.Tables(4))
                cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(_dataAdapters(5))
                _dataAdapters(5).Update(_dataSet.Tables(5))
                ' Without Complete, disposing the scope rolls back every table written inside it.
                Scope.Complete()
            End Using

            ' Reached only after the commit. The progress bar is finished and the form closes with
            ' the "import" argument.
            Me.BeginInvoke(New UiCallback(AddressOf params.CompleteProgress))
            CloseForm("import")
        Catch ex As Exception
            ' On any exception the process is reset and the message is shown. Rows written before
            ' a failed Update were rolled back with the transaction.
            Me.BeginInvoke(New UiCallback(AddressOf UpdateLine))
            EndProcess()
            MsgBox("Error: " & ex.Message, vbCritical, AppMsg)
        End Try
    End Sub
End Class
