' Exports a report result set to an Excel workbook, and imports SHEET1 of a workbook into the
' form's bound tables before writing new or changed rows back to MySQL. The export asks a stored
' procedure for one or more tables and writes each one to its own worksheet, with headers in row 1
' and data from row 2. The three imports share one flow: read SHEET1 from FilePath, reject blank
' names and offer to stop on duplicate names, copy the rows into _dataSet, reset them to
' Unchanged, then mark each row Added or Modified against the existing keys so the data adapters
' send only those rows. Progress is posted to the form through BeginInvoke. Success ends with
' CloseForm, and errors call EndProcess.
Imports System.Threading
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports System.IO

Partial Public Class SYS_IE
    Inherits Form

#Region "DECLARATION"
#End Region 'DONE

#Region "EXPORT REPORT"
    'REPORT GENERAL
    Public Sub EXP_RPT_GENERAL()
        ' Builds one worksheet per table returned by the report procedure and saves the workbook
        ' to FilePath. drc and dri are shared by every sheet and reset for each table.
        Dim Dt As DataSet : Dim drc As Integer : Dim dri As Integer
        ' The procedure name ends in M when RPT_TYPE is 0 and D otherwise, followed by RPT_NAME
        ' plus one, so RPT_TYPE 0 with RPT_NAME 2 ends in M3. RPT_PARAM supplies its parameters.
        Try
            'GET PROCEDURE PARAMETER
            Dt = GetProcedure("DORVOLIO_PRO_REP_RPT_" & RPT_ID & "_" & If(RPT_TYPE = 0, "M", "D") & CStr(RPT_NAME + 1), RPT_PARAM)

            'EXPORT EXCEL
            Using Excel As New ExcelPackage
            ' The Using block disposes the package at End Using, so SaveAs must run inside it.
            Dim WB As ExcelWorkbook = Excel.Workbook
            For i As Integer = 0 To Dt.Tables.Count - 1
                ' Sheets are named SHEET1, SHEET2 and so on in table order, so the first sheet
                ' carries the same name the imports read back.
                Dim Sheet As ExcelWorksheet = WB.Worksheets.Add("SHEET" & CStr(i + 1))
                ' Freezing at row 2, column 1 keeps the header row visible while scrolling.
                Sheet.View.FreezePanes(2, 1)
                'HEADER
                Dt.Tables(i).Columns.Cast(Of DataColumn).ToList.ForEach(Sub(col)
                                                                            ' Cells are 1-based, so the column with ordinal 0
                                                                            ' goes to column 1 of the header row.
                                                                            Sheet.Cells(1, col.Ordinal + 1).Value = col.ColumnName
                                                                        End Sub)
                'VALUE
                drc = Dt.Tables(i).Rows.Count : dri = 1
                ' Resets the progress display with this table's row count before its rows are
                ' written.
                Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("EXPORT REPORT", "LOADING...", drc, False, True)))
                For Each dr As DataRow In Dt.Tables(i).Rows
                    ' Copies the counters into per-iteration locals so the queued callback shows
                    ' this row's numbers even if the loop has moved on by the time it runs.
                    Dim line As Integer = dri : Dim total As Integer = drc
                    Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("EXPORT REPORT", "EXPORT LINE: " & line & " OF " & total, total, True, False)))
                    ' The counter is incremented before the cells are written, so the first data
                    ' row lands on sheet row 2 under the header. With 3 rows, the data fills rows
                    ' 2 to 4.
                    dri += 1
                    Dt.Tables(i).Columns.Cast(Of DataColumn).ToList.ForEach(Sub(col)
                                                                                Select Case col.DataType
                                                                                    Case GetType(Date)
                                                                                        ' Dates are written as dd-MMM-yyyy text rather than
                                                                                        ' as date values. A null date leaves the cell empty.
                                                                                        If Not IsDBNull(dr(col.Ordinal)) Then Sheet.Cells(dri, col.Ordinal + 1).Value = CDate(dr(col.Ordinal)).ToString("dd-MMM-yyyy")
                                                                                    Case Else
                                                                                        ' All other types, DBNull included, are written as
                                                                                        ' the raw value.
                                                                                        Sheet.Cells(dri, col.Ordinal + 1).Value = dr(col.Ordinal)
                                                                                End Select
                                                                            End Sub)
                    ' Gives up the rest of the time slice on each row, letting the queued progress
                    ' callbacks be processed.
                    Thread.Sleep(1)
                Next
                ' Column widths are fitted after all rows are in, so they account for the widest
                ' value.
                Sheet.Cells.AutoFitColumns()
            Next

            Dim info As New FileInfo(FilePath) : Excel.SaveAs(info)
            End Using
            ' The final progress call uses the number of tables as its total.
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("EXPORT REPORT", "COMPLETED", Dt.Tables.Count, True, False)))
            CloseForm("export")
        Catch ex As Exception
            ' On failure the process is ended and the exception message is shown through
            ' Loading_Message. CloseForm is not reached.
            EndProcess() : Call Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.Common_File_Msg, {ex.Message})
        End Try
    End Sub
#End Region 'DONE

#Region "IMPORT REPORT"
    'IMPORT GENERAL
    Public Sub IMP_GENERAL()
        ' Refills _dataSet.Tables(0) from SHEET1 and writes to the database only the rows marked
        ' Added or Modified against the existing records the procedure returns.
        Dim Dt As DataTable
        Try
            'GET DATA, GROUP, COLUMN
            Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", {"P1", FormName.ToString})
            ' Keying the existing rows on their first column lets Rows.Find test whether a name
            ' already exists. Clearing _dataSet.Tables(0) leaves only the sheet rows to be saved.
            Ds.Tables(0).PrimaryKey = {Ds.Tables(0).Columns(0)} : _dataSet.Tables(0).Rows.Clear()
            Dt = ExcelToDatatable(FilePath, "SHEET1")

            'CHECK EMPTY NAME
            Dim dr As DataRow = Nothing
            ' The first column holds the name. A DBNull cell also yields an empty string here, so
            ' it counts as blank.
            dr = (From r As DataRow In Dt.Rows Where r(0).ToString = String.Empty).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & Dt.Rows.IndexOf(dr) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If

            'GET DUPLICATED NAME
            Dim duplicateName = (From r As DataRow In Dt.Rows
                       Where r(0).ToString <> String.Empty
                       Group r By Name = New With {Key .ItemCode = r(0)} Into g = Group
                       Where g.Count > 1).FirstOrDefault
            If Not IsNothing(duplicateName) Then
                dr = (From r As DataRow In Dt.Rows Where r(0) = duplicateName.Name.ItemCode Select r).LastOrDefault
                ' DefaultButton2 makes No the default answer. Answering Yes keeps every duplicate
                ' row for import.
                If MsgBox("The name: '" & duplicateName.Name.ItemCode & "' is already existed in line number: " & Dt.Rows.IndexOf(dr) + 2 & vbCrLf &
                          "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then EndProcess() : Exit Sub
            End If

            'ADD VALUE TO TABLE
            Dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) _dataSet.Tables(0).ImportRow(r))
            Dim drc As Integer = _dataSet.Tables(0).Rows.Count : Dim dri As Integer = 1
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "LOADING...", drc, False, True)))

            'EDIT OR ADD DATA TO DATABASE
            _dataSet.Tables(0).AcceptChanges()
            ' AcceptChanges ran just before, so every row starts Unchanged. SetAdded and
            ' SetModified work only from that state, and rows left Unchanged are skipped by the
            ' adapter's Update.
            For Each r As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "IMPORT LINE: " & dri & " OF " & drc, _dataSet.Tables(0).Rows.Count, True, False)))
                dri += 1
                ' In update mode, existing names become updates and new names become inserts.
                ' Otherwise existing names stay Unchanged and only new names are inserted.
                If UpdateModeRadio.Checked Then
                    ' Find relies on the primary key set on Ds.Tables(0) above.
                    If Not IsNothing(Ds.Tables(0).Rows.Find(r(0))) Then
                        r.SetModified() 'EDIT
                    Else
                        r.SetAdded() 'ADD
                    End If
                Else
                    If IsNothing(Ds.Tables(0).Rows.Find(r(0))) Then r.SetAdded() 'ADD
                End If
                Thread.Sleep(1)
            Next : IsUpdateDatabase = True
            ' IsUpdateDatabase is set just before this write. The command builder supplies INSERT
            ' and UPDATE commands for the adapter, and Update runs them for each Added or Modified
            ' row.
            Dim cmb As New MySqlCommandBuilder(_dataAdapters(0)) : _dataAdapters(0).Update(_dataSet.Tables(0))
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "COMPLETED", _dataSet.Tables(0).Rows.Count, True, False)))
            CloseForm("import")
        Catch ex As Exception
            ' On error the progress is closed out with a total of 100 before EndProcess and the
            ' message box.
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "COMPLETED", 100, True, False))) : EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
    'IMPORT MT_VEN_GRO
    Public Sub IMP_MT_VEN_GRO()
        ' Follows the IMP_GENERAL flow with a second target table and a check that each Payable
        ' Account exists. Group rows go to _dataSet.Tables(0) and their paired rows to
        ' _dataSet.Tables(1).
        Dim Dt As DataTable
        Try
            'GET DATA, GROUP, COLUMN
            Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", {"P1", FormName.ToString})
            ' Table 0 holds existing group names and table 1 the existing keys of the second
            ' table, each keyed on its first column.
            Ds.Tables(0).PrimaryKey = {Ds.Tables(0).Columns(0)}
            Ds.Tables(1).PrimaryKey = {Ds.Tables(1).Columns(0)}
            ' Table 2 is keyed on three columns so that Contains can look up a type, a form name
            ' and a value in one call.
            Ds.Tables(2).PrimaryKey = {Ds.Tables(2).Columns(0), Ds.Tables(2).Columns(1), Ds.Tables(2).Columns(2)}
            _dataSet.Tables(0).Rows.Clear()
            Dt = ExcelToDatatable(FilePath, "SHEET1")

            'CHECK EMPTY NAME
            Dim dr As DataRow = Nothing
            dr = (From r As DataRow In Dt.Rows Where r(0).ToString = String.Empty).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & Dt.Rows.IndexOf(dr) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If

            'GET DUPLICATED NAME
            Dim duplicateName = (From r As DataRow In Dt.Rows
                       Where r(0).ToString <> String.Empty
                       Group r By Name = New With {Key .ItemCode = r(0)} Into g = Group
                       Where g.Count > 1).FirstOrDefault
            If Not IsNothing(duplicateName) Then
                dr = (From r As DataRow In Dt.Rows Where r(0) = duplicateName.Name.ItemCode Select r).LastOrDefault
                If MsgBox("The vendor group name: '" & duplicateName.Name.ItemCode & "' is already existed in line number: " & Dt.Rows.IndexOf(dr) + 2 & vbCrLf &
                          "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then EndProcess() : Exit Sub
            End If

            'CHECK VALUE
            'CHECK GL_ACCOUNT
            dr = (From r As DataRow In Dt.Rows Where Not Ds.Tables(2).Rows.Contains({"GL_ACCOUNT", FormName.ToString, r("Payable Account")}) Select r).FirstOrDefault
            ' The lookup key is GL_ACCOUNT, the form name and the sheet's Payable Account value.
            ' The first row not found stops the import before anything is copied.
            If Not IsNothing(dr) Then
                MsgBox("Invalid Payable Account: '" & dr("Payable Account") & "' in line number: " & Dt.Rows.IndexOf(dr) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess() : Exit Sub
            End If

            'ADD VALUE TO TABLE
            Dt.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportVendorGroupRows)
            ' ImportVendorGroupRows is called for each sheet row to fill the tables. drc counts
            ' only the rows in Tables(0).
            Dim drc As Integer = _dataSet.Tables(0).Rows.Count : Dim dri As Integer = 1
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "LOADING...", drc, False, True)))

            'EDIT OR ADD DATA TO DATABASE
            _dataSet.Tables(0).AcceptChanges()
            ' Marks group rows as in IMP_GENERAL: an update for an existing name in update mode,
            ' otherwise an insert only for new names.
            For Each r As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "IMPORT LINE: " & dri & " OF " & drc, _dataSet.Tables(0).Rows.Count, True, False)))
                dri += 1
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(Ds.Tables(0).Rows.Find(r(0))) Then
                        r.SetModified() 'EDIT
                    Else
                        r.SetAdded() 'ADD
                    End If
                Else
                    If IsNothing(Ds.Tables(0).Rows.Find(r(0))) Then r.SetAdded() 'ADD
                End If
                Thread.Sleep(1)
            Next : _dataSet.Tables(1).AcceptChanges() : _dataSet.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) If _dataSet.Tables(0).Rows(_dataSet.Tables(1).Rows.IndexOf(r)).RowState <> DataRowState.Unchanged Then If Ds.Tables(1).Rows.Contains(r(1)) Then r.SetModified() Else r.SetAdded()) : IsUpdateDatabase = True
            ' Tables(0) is saved before Tables(1), each through its own adapter and command
            ' builder.
            Dim cmb As New MySqlCommandBuilder(_dataAdapters(0)) : _dataAdapters(0).Update(_dataSet.Tables(0)) : cmb = New MySqlCommandBuilder(_dataAdapters(1)) : _dataAdapters(1).Update(_dataSet.Tables(1))
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "COMPLETED", _dataSet.Tables(0).Rows.Count, True, False)))
            CloseForm("import")
        Catch ex As Exception
            ' On error the progress is closed out with a total of 100, then the message is shown.
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "COMPLETED", 100, True, False))) : EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
    'IMPORT MT_CUS_GRO
    Public Sub IMP_MT_CUS_GRO()
        ' Follows the IMP_MT_VEN_GRO flow for customer groups, checking Receivable Account instead
        ' and filling the rows through ImportCustomerGroupRows.
        Dim Dt As DataTable
        Try
            'GET DATA, GROUP, COLUMN
            Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", {"P1", FormName.ToString})
            Ds.Tables(0).PrimaryKey = {Ds.Tables(0).Columns(0)}
            Ds.Tables(1).PrimaryKey = {Ds.Tables(1).Columns(0)}
            ' Same three-column key as the vendor import, used for the account lookup below.
            Ds.Tables(2).PrimaryKey = {Ds.Tables(2).Columns(0), Ds.Tables(2).Columns(1), Ds.Tables(2).Columns(2)}
            _dataSet.Tables(0).Rows.Clear()
            Dt = ExcelToDatatable(FilePath, "SHEET1")

            'CHECK EMPTY NAME
            Dim dr As DataRow = Nothing
            dr = (From r As DataRow In Dt.Rows Where r(0).ToString = String.Empty).FirstOrDefault
            If Not IsNothing(dr) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & Dt.Rows.IndexOf(dr) + 2, MsgBoxStyle.Exclamation, AppMsg) : EndProcess() : Exit Sub
            End If

            'GET DUPLICATED NAME
            Dim duplicateName = (From r As DataRow In Dt.Rows
                       Where r(0).ToString <> String.Empty
                       Group r By Name = New With {Key .ItemCode = r(0)} Into g = Group
                       Where g.Count > 1).FirstOrDefault
            If Not IsNothing(duplicateName) Then
                dr = (From r As DataRow In Dt.Rows Where r(0) = duplicateName.Name.ItemCode Select r).LastOrDefault
                If MsgBox("The customer group name: '" & duplicateName.Name.ItemCode & "' is already existed in line number: " & Dt.Rows.IndexOf(dr) + 2 & vbCrLf &
                          "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then EndProcess() : Exit Sub
            End If

            'CHECK VALUE
            'CHECK GL_ACCOUNT
            dr = (From r As DataRow In Dt.Rows Where Not Ds.Tables(2).Rows.Contains({"GL_ACCOUNT", FormName.ToString, r("Receivable Account")}) Select r).FirstOrDefault
            ' Same three-part lookup as the vendor import, on the Receivable Account column. The
            ' first row not found stops the import.
            If Not IsNothing(dr) Then
                MsgBox("Invalid Receivable Account: '" & dr("Receivable Account") & "' in line number: " & Dt.Rows.IndexOf(dr) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess() : Exit Sub
            End If

            'ADD VALUE TO TABLE
            Dt.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportCustomerGroupRows)
            Dim drc As Integer = _dataSet.Tables(0).Rows.Count : Dim dri As Integer = 1
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "LOADING...", drc, False, True)))

            'EDIT OR ADD DATA TO DATABASE
            _dataSet.Tables(0).AcceptChanges()
            ' Marking follows the radio choice, as in the other imports.
            For Each r As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "IMPORT LINE: " & dri & " OF " & drc, _dataSet.Tables(0).Rows.Count, True, False)))
                dri += 1
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(Ds.Tables(0).Rows.Find(r(0))) Then
                        r.SetModified() 'EDIT
                    Else
                        r.SetAdded() 'ADD
                    End If
                Else
                    If IsNothing(Ds.Tables(0).Rows.Find(r(0))) Then r.SetAdded() 'ADD
                End If
                Thread.Sleep(1)
            Next : _dataSet.Tables(1).AcceptChanges() : _dataSet.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) If _dataSet.Tables(0).Rows(_dataSet.Tables(1).Rows.IndexOf(r)).RowState <> DataRowState.Unchanged Then If Ds.Tables(1).Rows.Contains(r(1)) Then r.SetModified() Else r.SetAdded()) : IsUpdateDatabase = True
            ' Saved in the same order, Tables(0) then Tables(1).
            Dim cmb As New MySqlCommandBuilder(_dataAdapters(0)) : _dataAdapters(0).Update(_dataSet.Tables(0)) : cmb = New MySqlCommandBuilder(_dataAdapters(1)) : _dataAdapters(1).Update(_dataSet.Tables(1))
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "COMPLETED", _dataSet.Tables(0).Rows.Count, True, False)))
            CloseForm("import")
        Catch ex As Exception
            ' On error the progress is closed out with a total of 100, then the message is shown.
            Me.BeginInvoke(New UiCallback(Sub() ShowTitledProgress("IMPORT DATA", "COMPLETED", 100, True, False))) : EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
#End Region 'DONE

End Class
