' Reads pipe-delimited customer text files into an empty copy of the form's first table, checks
' the rows, and saves them through the first data adapter. Reference tables from a stored
' procedure are given primary keys, and table 0 is searched by key to tell existing customers from
' new ones. Checks run in a fixed order: blank name, duplicate name (the user may continue),
' currency, price code, then group code. Any failed check ends the process before the database is
' touched. Progress is posted to the UI thread through BeginInvoke calls on the batch.
Imports System.IO
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports CustomClass

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Variables"

    '---------------------------------------------------------------------------------
    '                                    IE Functions Values
    '---------------------------------------------------------------------------------

#End Region 'Variables

#Region "Transaction"

#Region "MT_CUS_Customer"

    Sub IMP_MT_CUS_Text_File()
        Try
            Dim batch As New ImportBatch
            batch.Form = Me

            batch.Data = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", New Object() {"P1", FormName.ToString})
            ' Rows.Find needs a primary key. Table 0 is keyed on its first column because the save
            ' loop looks up each imported row's first field there.
            batch.Data.Tables(0).PrimaryKey = New DataColumn() {batch.Data.Tables(0).Columns(0)}
            batch.Data.Tables(1).PrimaryKey = New DataColumn() {batch.Data.Tables(1).Columns(0), batch.Data.Tables(1).Columns(1), batch.Data.Tables(1).Columns(2)}
            batch.Data.Tables(2).PrimaryKey = New DataColumn() {batch.Data.Tables(2).Columns(0)}
            batch.Data.Tables(3).PrimaryKey = New DataColumn() {batch.Data.Tables(3).Columns(0)}
            batch.Data.Tables(4).PrimaryKey = New DataColumn() {batch.Data.Tables(4).Columns(0), batch.Data.Tables(4).Columns(1)}
            batch.Data.Tables(5).PrimaryKey = New DataColumn() {batch.Data.Tables(5).Columns(0)}
            batch.Data.Tables(6).PrimaryKey = New DataColumn() {batch.Data.Tables(6).Columns(0)}
            batch.Data.Tables(7).PrimaryKey = New DataColumn() {batch.Data.Tables(7).Columns(0)}

            Dim dt As DataTable
            ' Clone copies only the schema, so dt starts empty but has the column names (var_slnm,
            ' var_cur and so on) that the checks and the adapter use.
            dt = _dataSet.Tables(0).Clone

            ' Maps each imported row to text like "12 (file.txt)", so every message can point back
            ' to its source line.
            Dim lineRefs As New Dictionary(Of DataRow, String)

            For Each FilePath In FilePaths
                Using srFile As New StreamReader(FilePath)
                ' The line counter restarts for each file and counts every physical line,
                ' including lines that are skipped.
                Dim lineNo As Integer = 0
                Dim sLine As String
                Dim str_array() As String

                Dim isSuccess As Boolean = True
                Dim i As Integer

                Do While (isSuccess)
                    sLine = srFile.ReadLine
                    If sLine Is Nothing Then
                        isSuccess = False
                    Else
                        lineNo += 1
                        ' Quotes are removed only after splitting, so a pipe inside a quoted value
                        ' still splits the field.
                        str_array = sLine.Split("|") ' Create string array and add data from lines
                        For i = 0 To str_array.Count - 1 ' Loop through every items in line
                            str_array(i) = str_array(i).Replace(ControlChars.Quote, "") ' Remove all double quotes
                        Next
                        ' Only lines with 17 or 18 fields become rows; for example, a line with 16
                        ' pipes gives 17 fields and is kept. Other lines are skipped with no
                        ' message.
                        If str_array.Count = 17 Or str_array.Count = 18 Then
                            ' Fields 0, 3, 1, 8, 4, 5 and 6 fill their columns. Currency is fixed
                            ' to "USD", the group comes from MT_CUS_CustGroupID, and UID and Now
                            ' fill both the creator and updater fields.
                            Dim newRow As DataRow = dt.Rows.Add(str_array(0), str_array(3), "", "USD", "", str_array(1), MT_CUS_CustGroupID,
                                             "", "", 0, "", str_array(8), "", "", "", "", "", "", "",
                                             str_array(4), str_array(5), str_array(6), "", "", "", "", "",
                                             0, 0, 0, 0, 0, UID, UID, Now, Now)
                            lineRefs(newRow) = lineNo & " (" & Path.GetFileName(FilePath) & ")"
                        End If
                    End If
                Loop
                End Using
            Next

            'Check duplicate
            Dim row As DataRow = Nothing

            ' The first row with a blank name stops the import.
            row = (From r In dt.AsEnumerable
                   Where NullOK(r("var_slnm")) = "").FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & lineRefs(row), MsgBoxStyle.Exclamation, AppMsg)
                Me.EndProcess()
                Exit Sub
            End If

            ' Rows are grouped by name, and only the first name that occurs more than once is
            ' reported.
            batch.Source = (From r In dt.AsEnumerable
                       Where Not IsDBNull(r("var_slnm"))
                       Group r By Name = New With {Key .ItemCode = r("var_slnm")} Into g = Group
                       Where g.Count > 1).FirstOrDefault
            If Not IsNothing(batch.Source) Then
                ' LastOrDefault picks the last row the batch matches, and that row's line is the
                ' one shown.
                row = (From r In dt.AsEnumerable
                       Where batch.IsMatchingItemCode(r)).LastOrDefault
                If ((MsgBox("The customer name: '" & batch.Source.Name.ItemCode & "' is already existed in line number: " & lineRefs(row) & vbCrLf & _
                            "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg)) = vbNo) Then
                    Me.EndProcess()
                    Exit Sub
                End If
            End If

            row = (From r In dt.AsEnumerable
                   Where batch.IsCurrencyMissing(r)).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("Invalid Currency Code: '" & row("var_cur") & "' in Line Number: " & lineRefs(row), MsgBoxStyle.Exclamation, AppMsg)
                Me.EndProcess()
                Exit Sub
            End If

            row = (From r In dt.AsEnumerable
                   Where batch.IsPriceCodeMissing(r)).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("Invalid Price Code: '" & row("var_pricecode") & "' in Line Number: " & lineRefs(row), MsgBoxStyle.Exclamation, AppMsg)
                Me.EndProcess()
                Exit Sub
            End If

            row = (From r In dt.AsEnumerable
                   Where batch.IsGroupIdMissing(r)).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("Invalid Customer Group Code: '" & row("var_groupid") & "' in Line Number: " & lineRefs(row), MsgBoxStyle.Exclamation, AppMsg)
                Me.EndProcess()
                Exit Sub
            End If

            batch.TotalCount = dt.Rows.Count
            batch.CurrentIndex = 1
            BeginInvoke(New UiCallback(AddressOf batch.ResetProgress))

            ' AcceptChanges marks every row Unchanged, so the adapter sends only the rows the loop
            ' below marks. In insert mode, rows for customers that already exist stay Unchanged
            ' and are skipped.
            dt.AcceptChanges()

            For Each r As DataRow In dt.Rows

                BeginInvoke(New UiCallback(AddressOf batch.UpdateProgress))

                batch.CurrentIndex += 1

                ' In update mode, an existing key becomes an UPDATE and a new key becomes an
                ' INSERT.
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(batch.Data.Tables(0).Rows.Find(r(0))) Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    If IsNothing(batch.Data.Tables(0).Rows.Find(r(0))) Then r.SetAdded()
                End If

                ' The one-millisecond sleep per row gives the UI thread a chance to run the queued
                ' progress callbacks.
                Threading.Thread.Sleep(1)
            Next

            IsUpdateDatabase = True

            ' The command builder creates the insert and update commands the adapter needs. It
            ' must exist before Update is called.
            Dim myCMB As New MySqlCommandBuilder(_dataAdapters(0))

            _dataAdapters(0).Update(dt)

            BeginInvoke(New UiCallback(AddressOf batch.MarkProgressComplete))
            CloseForm("import")

        Catch ex As Exception
            ' The error display is queued on the UI thread; the message box then shows the
            ' exception text.
            BeginInvoke(New UiCallback(AddressOf ShowMsgError))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

#End Region 'MT_CUS_Customer

#End Region 'Transaction

End Class
