' Imports outlets, outlet-to-item links and outlet groups from the first sheet of an Excel
' workbook into a MySQL table through the form's first data adapter. All three routines follow the
' same path. They fetch existing keys with a stored procedure, load the sheet, stop on a blank
' first column and warn on a repeated first-column value. They then copy the sheet rows into
' _dataSet.Tables(0), mark each row Added or Modified against the existing keys, and let a
' MySqlCommandBuilder write them. Progress reaches the UI through BeginInvoke, and each routine
' either closes the form on success or calls EndProcess on an early stop or error.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.Threading

Partial Public Class SYS_IE
    Inherits Form

#Region "Variables"
#End Region

#Region "Import Methods"
    ''' <summary>
    ''' Imports outlets. Before anything is written, each row's Outlet Group ID is also checked
    ''' against the known group IDs.
    ''' </summary>
    Sub IMP_POS_OTL()
        Try
            Dim Data = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' DataRowCollection.Find throws when a table has no primary key, so the first column
            ' of each table is made its key. Table 0 is then searched by outlet code and table 1
            ' by group ID.
            Data.Tables(0).PrimaryKey = {Data.Tables(0).Columns(0)}
            Data.Tables(1).PrimaryKey = {Data.Tables(1).Columns(0)}
            ' Clearing keeps the schema but drops earlier rows, so the adapter later sees only the
            ' rows built in this call.
            _dataSet.Tables(0).Rows.Clear()

            Dim Dt = ExcelToDatatable(FilePath, "SHEET1")

            Dim Row As DataRow = Nothing
            ' VB's = on strings treats Nothing as an empty string. Field(Of String) returns
            ' Nothing for a DBNull cell, so both empty and null first cells match.
            Row = Dt.Rows.Cast(Of DataRow).Where(Function(p) p.Field(Of String)(0) = String.Empty).FirstOrDefault

            If Not IsNothing(Row) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & Dt.Rows.IndexOf(Row) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Groups rows by the first column and keeps only the first group with more than one
            ' member. Just one repeated value is reported, even if several values repeat.
            Dim ItemCriteria = (From p In Dt.Rows.Cast(Of DataRow).AsEnumerable
                                Where Not IsNothing(p(0))
                                Group p By Name = New With {Key .ItemCode = p(0)} Into g = Group
                                Where g.Count > 1).FirstOrDefault

            If Not IsNothing(ItemCriteria) Then
                Row = (From p In Dt.Rows.Cast(Of DataRow)
                       Where p(0) = ItemCriteria.Name.ItemCode
                       Select p).LastOrDefault

                ' DefaultButton2 makes No the default. Answering Yes keeps every copy, and each
                ' copy becomes its own row below.
                If MsgBox("The name: '" & ItemCriteria.Name.ItemCode & "' is already existed in line number: " & Dt.Rows.IndexOf(Row) + 2 & vbNewLine & "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    EndProcess()
                    Exit Sub
                End If
            End If

            ' Finds the first sheet row whose column 1 value is not a key in the group table. A
            ' single unknown group aborts the whole import before any database write.
            Row = (From p In Dt.Rows.Cast(Of DataRow)
                   Where Data.Tables(1).Rows.Find(p(1)) Is Nothing
                   Select p).FirstOrDefault

            If Not IsNothing(Row) Then
                MsgBox("Outlet Group ID: '" & Row("Outlet Group ID") & "' in line number: " & Dt.Rows.IndexOf(Row) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Target cells are filled by position, so these indexes must match the column order of
            ' the adapter's table. The outlet code goes into both column 0 and column 2.
            Dt.Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(p As DataRow)
                    Dim dr = _dataSet.Tables(0).NewRow
                    dr(0) = p.Field(Of Object)("Outlet Code")
                    dr(1) = p.Field(Of Object)("Outlet Group ID")
                    dr(2) = p.Field(Of Object)("Outlet Code")
                    dr(3) = str_Null
                    dr(4) = 1
                    _dataSet.Tables(0).Rows.Add(dr)
                End Sub)

            Dim TotalRecords = _dataSet.Tables(0).Rows.Count, CurrentRecord = 1
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(0, TotalRecords)))
            ' AcceptChanges makes every new row Unchanged, so the loop alone decides what Update
            ' writes, because Update skips Unchanged rows.
            _dataSet.Tables(0).AcceptChanges()
            For Each R As DataRow In _dataSet.Tables(0).Rows
                BeginInvoke(New UiCallback(Sub() ShowProgressStage(1)))
                CurrentRecord += 1
                ' In update mode, a code already present becomes an UPDATE and a new code an
                ' INSERT. Otherwise existing codes stay Unchanged and are left untouched, so only
                ' new codes are inserted.
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(Data.Tables(0).Rows.Find(R(0))) Then
                        R.SetModified()
                    Else
                        R.SetAdded()
                    End If
                Else
                    If IsNothing(Data.Tables(0).Rows.Find(R(0))) Then R.SetAdded()
                End If
                Thread.Sleep(1)
            Next
            IsUpdateDatabase = True
            ' Once created, the builder supplies the adapter with INSERT and UPDATE commands
            ' derived from its SELECT. Update needs these for Added and Modified rows, even though
            ' the variable is never read.
            Dim CMB = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(2)))
            CloseForm("import")
        Catch ex As Exception
            ' Any failure lands here, including a sheet that lacks a named column used in the
            ' mapping. Stage 3 is the failure counterpart of success stage 2.
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(3)))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
    ''' <summary>
    ''' Imports outlet-to-item rows. The flow matches IMP_POS_OTL without the group check, and it
    ''' reports progress stages 4 and 5.
    ''' </summary>
    Sub IMP_POS_ITE_OTL()
        Try
            Dim Pro = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' Only the first procedure table needs a key, since it is the only one searched with
            ' Find.
            Pro.Tables(0).PrimaryKey = {Pro.Tables(0).Columns(0)}
            _dataSet.Tables(0).Rows.Clear()

            Dim Dt = ExcelToDatatable(FilePath, "SHEET1")

            Dim Row As DataRow = Nothing
            Row = Dt.Rows.Cast(Of DataRow).Where(Function(p) p.Field(Of String)(0) = String.Empty).FirstOrDefault

            If Not IsNothing(Row) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & Dt.Rows.IndexOf(Row) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            Dim ItemCriteria = (From p In Dt.Rows.Cast(Of DataRow).AsEnumerable
                                Where Not IsNothing(p(0))
                                Group p By Name = New With {Key .ItemCode = p(0)} Into g = Group
                                Where g.Count > 1).FirstOrDefault

            If Not IsNothing(ItemCriteria) Then
                Row = (From p In Dt.Rows.Cast(Of DataRow)
                       Where p(0) = ItemCriteria.Name.ItemCode
                       Select p).LastOrDefault

                If MsgBox("The name: '" & ItemCriteria.Name.ItemCode & "' is already existed in line number: " & Dt.Rows.IndexOf(Row) + 2 & vbNewLine & "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    EndProcess()
                    Exit Sub
                End If
            End If

            Dt.Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(p As DataRow)
                    Dim dr = _dataSet.Tables(0).NewRow
                    dr(0) = p.Field(Of Object)("Outlet Code")
                    dr(1) = p.Field(Of Object)("Item Code")
                    dr(2) = p.Field(Of Object)("Grid")
                    ' The sheet ID is concatenated with str_Null rather than replaced by it.
                    dr(3) = p.Field(Of Object)("ID") & str_Null
                    dr(4) = 1
                    _dataSet.Tables(0).Rows.Add(dr)
                End Sub)

            Dim TotalRecords = _dataSet.Tables(0).Rows.Count, CurrentRecord = 1
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(0, TotalRecords)))
            _dataSet.Tables(0).AcceptChanges()
            For Each R As DataRow In _dataSet.Tables(0).Rows
                BeginInvoke(New UiCallback(Sub() ShowProgressStage(1)))
                CurrentRecord += 1
                If UpdateModeRadio.Checked Then
                    ' Existence is decided by the outlet code alone. A row for an outlet already
                    ' present is sent as an update whatever its item code, and a new outlet as an
                    ' insert.
                    If Not IsNothing(Pro.Tables(0).Rows.Find(R(0))) Then
                        R.SetModified()
                    Else
                        R.SetAdded()
                    End If
                Else
                    If IsNothing(Pro.Tables(0).Rows.Find(R(0))) Then R.SetAdded()
                End If
                Thread.Sleep(1)
            Next
            IsUpdateDatabase = True
            Dim CMB = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(4)))
            CloseForm("import")
        Catch ex As Exception
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(5)))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
    ''' <summary>
    ''' Imports outlet groups, with the third target column fixed at 0. It reports progress stages 6
    ''' and 7.
    ''' </summary>
    Sub IMP_POS_OTL_GRO()
        Try
            Dim Pro = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            Pro.Tables(0).PrimaryKey = {Pro.Tables(0).Columns(0)}
            _dataSet.Tables(0).Rows.Clear()

            Dim Dt = ExcelToDatatable(FilePath, "SHEET1")

            Dim Row As DataRow = Nothing
            Row = Dt.Rows.Cast(Of DataRow).Where(Function(p) p.Field(Of String)(0) = String.Empty).FirstOrDefault

            If Not IsNothing(Row) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & Dt.Rows.IndexOf(Row) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            Dim ItemCriteria = (From p In Dt.Rows.Cast(Of DataRow).AsEnumerable
                                Where Not IsNothing(p(0))
                                Group p By Name = New With {Key .ItemCode = p(0)} Into g = Group
                                Where g.Count > 1).FirstOrDefault

            If Not IsNothing(ItemCriteria) Then
                Row = (From p In Dt.Rows.Cast(Of DataRow)
                       Where p(0) = ItemCriteria.Name.ItemCode
                       Select p).LastOrDefault

                If MsgBox("The name: '" & ItemCriteria.Name.ItemCode & "' is already existed in line number: " & Dt.Rows.IndexOf(Row) + 2 & vbNewLine & "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    EndProcess()
                    Exit Sub
                End If
            End If

            Dt.Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(p As DataRow)
                    Dim dr = _dataSet.Tables(0).NewRow
                    ' Group ID is the key both for the blank and duplicate checks above and for
                    ' the Find lookup below.
                    dr(0) = p.Field(Of Object)("Group ID")
                    dr(1) = p.Field(Of Object)("Group Name")
                    dr(2) = 0
                    _dataSet.Tables(0).Rows.Add(dr)
                End Sub)

            Dim TotalRecords = _dataSet.Tables(0).Rows.Count, CurrentRecord = 1
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(0, TotalRecords)))
            _dataSet.Tables(0).AcceptChanges()
            For Each R As DataRow In _dataSet.Tables(0).Rows
                BeginInvoke(New UiCallback(Sub() ShowProgressStage(1)))
                CurrentRecord += 1
                If UpdateModeRadio.Checked Then
                    ' A group ID found among the procedure's existing rows is updated in update
                    ' mode and left alone otherwise.
                    If Not IsNothing(Pro.Tables(0).Rows.Find(R(0))) Then
                        R.SetModified()
                    Else
                        R.SetAdded()
                    End If
                Else
                    If IsNothing(Pro.Tables(0).Rows.Find(R(0))) Then R.SetAdded()
                End If
                Thread.Sleep(1)
            Next
            IsUpdateDatabase = True
            Dim CMB = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(6)))
            CloseForm("import")
        Catch ex As Exception
            BeginInvoke(New UiCallback(Sub() ShowProgressStage(7)))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
#End Region
End Class
