' Imports employees from the first sheet of an Excel file and, when a second sheet exists, their
' waiting-type rows, then writes both through the form's data adapters. The first sheet is checked
' against lookup tables from one stored procedure call, and any failed check stops the import
' before anything is written. Valid rows update matching database employees or become new rows in
' _dataSet table 0. A MySqlCommandBuilder gives the first adapter the commands that save those
' rows. Progress goes to the form through BeginInvoke, and each posted call gets its own copy of
' the counter it shows.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Import/Export"

#Region "MT-EMP"
    ''' <summary>
    ''' Runs the whole import; each exit path (a failed check, a No answer, an exception or success)
    ''' ends in EndProcess or CloseForm.
    ''' </summary>
    Sub ImportEmployees()
        Try
            Dim Prefix As String
            Dim Len As Integer

            Dim RowCount As Integer
            Dim Progress As Integer

            ' The target table is emptied so that only rows built by this import reach the
            ' adapter.
            _dataSet.Tables(0).Rows.Clear()
            SetColumnDefaults(_dataSet.Tables(0))

            Dim DtExcel = ExcelToDatatable(FilePath, "SHEET1")
            ' The sheet's rows start Unchanged, as a filled table's do, so the rows found below can
            ' be marked Modified.
            DtExcel.AcceptChanges()

            Dim InvalidRow As DataRow = Nothing

            Dim NewRows As List(Of DataRow)

            Dim e As MySqlCommandBuilder

            ' One procedure call returns the lookups used below: table 0 holds employees, tables 1
            ' and 2 are checked against group and position codes, and table 4 holds the prefix
            ' settings. Keying on the first column lets Rows.Find look up by code.
            Dim dt = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            dt.Tables(0).PrimaryKey = {dt.Tables(0).Columns(0)}
            dt.Tables(1).PrimaryKey = {dt.Tables(1).Columns(0)}
            dt.Tables(2).PrimaryKey = {dt.Tables(2).Columns(0)}
            dt.Tables(3).PrimaryKey = {dt.Tables(3).Columns(0)}

            ' These defaults stay in force when table 4 has no row.
            Dim LastID As Integer = 1
            Len = 5
            Prefix = ""

            If dt.Tables(4).Rows.Count > 0 Then
                Prefix = dt.Tables(4)(0).Item("var_id") 'Get Prefix
                Len = dt.Tables(4)(0).Item("int_length")
                LastID = dt.Tables(4)(0).Item("int_lastid")
            End If
            'Check employee records has duplicate or not.
            NewRows = DtExcel.AsEnumerable.Cast(Of DataRow).Where _
            (Function(x) CheckIDStatus(dt.Tables(0), NullOK(x.Item("Employee ID"), ""), False)).ToList
            ' NewRows.Count later decides whether the prefix table is written.
            NewRows.ForEach(Sub(itm) itm.SetModified())
            'Check duplicate employee record.
            InvalidRow = NewRows.Where(Function(x) IsDBNull(x.Item("Employee ID")) = False AndAlso NullOK(dt.Tables(0).Rows.Find(x.Item("Employee ID"))("var_info4"), "").Trim <> x.Item("Employee ID").Trim).FirstOrDefault
            If Not IsNothing(InvalidRow) Then
                MsgBox("The new employee id: '" & NullOK(InvalidRow.Item("Employee ID")) & "' is already existed in line number: " & DtExcel.Rows.IndexOf(InvalidRow) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Check employee name is blank or not.
            InvalidRow = DtExcel.AsEnumerable.Cast(Of DataRow).Where(Function(x) NullOK(x.Item("Employee ID"), "").Trim <> "" AndAlso NullOK(x.Item("Employee Name Eng"), "").Trim = "").FirstOrDefault
            If Not IsNothing(InvalidRow) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & DtExcel.Rows.IndexOf(InvalidRow) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Groups rows that have both an ID and a name by name, and the first group with two or
            ' more rows is a duplicate. Unlike the other checks, this one only warns: Yes goes on,
            ' and No, the default button, stops the import.
            Dim DupRow = DtExcel.AsEnumerable.Cast(Of DataRow) _
                        .Where(Function(x) NullOK(x.Item("Employee ID"), "").Trim <> "" AndAlso NullOK(x.Item("Employee Name Eng"), "").Trim <> "") _
                        .GroupBy(Function(x) New With {Key .ItemCode = x.Item("Employee Name Eng")}, Function(x) x, Function(Name, Rows) New With {Name, Rows}) _
                        .Where(Function(x) x.Rows.Count > 1).FirstOrDefault

            If Not IsNothing(DupRow) Then
                InvalidRow = (From dr As DataRow In DtExcel.Rows Where NullOK(dr("Employee Name Eng")) = DupRow.Name.ItemCode Select dr).LastOrDefault
                If MsgBox("The employee name: '" & DupRow.Name.ItemCode & "' is already existed in line number: " & DtExcel.Rows.IndexOf(InvalidRow) + 2 & vbCrLf & _
                       "Do you want to continue?", CType(vbQuestion + vbYesNo + vbDefaultButton2, MsgBoxStyle), AppMsg) = vbNo Then
                    EndProcess()
                    Exit Sub
                End If
            End If
            'Check employee group is valid or not.
            InvalidRow = DtExcel.AsEnumerable.Cast(Of DataRow).Where(Function(x) CheckIDStatus(dt.Tables(1), NullOK(x.Item("Employee Group Code"), ""), True)).FirstOrDefault
            ' Group codes, and position codes below, are checked with True, unlike the False used
            ' for employee IDs; the first failing row stops the import.
            If Not IsNothing(InvalidRow) Then
                MsgBox("Invalid Employee Group Code: '" & InvalidRow.Item("Employee Group Code") & "' in Line Number: " & DtExcel.Rows.IndexOf(InvalidRow) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Check position code is valid or not.
            InvalidRow = DtExcel.AsEnumerable.Cast(Of DataRow).Where(Function(x) CheckIDStatus(dt.Tables(2), NullOK(x.Item("Position Code"), ""), True)).FirstOrDefault
            If Not IsNothing(InvalidRow) Then
                MsgBox("Invalid Position Code: '" & InvalidRow.Item("Position Code") & "' in Line Number: " & DtExcel.Rows.IndexOf(InvalidRow) + 2, vbExclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' This is the last column index, so the loop visits every sheet column and
            ' EmpInfo.IsValidField picks the ones it takes.
            Dim ColumnCount As Integer = DtExcel.Columns.Count - 1

            DtExcel.AsEnumerable.Cast(Of DataRow).ToList.ForEach( _
            Sub(itm)
                Dim rw As EmpInfo
                Dim DtEmp As DataTable
                Dim RowIndex As Integer

                rw = New EmpInfo
                For i = 0 To ColumnCount
                    If EmpInfo.IsValidField(i) Then rw.Update(i, itm.Item(i))
                Next

                ' Rows that EmpInfo does not accept are skipped without stopping the import.
                If rw.IsValid Then

                    DtEmp = dt.Tables(0)

                    ' An existing employee's row is edited in dt table 0, and that table's changes
                    ' are merged into _dataSet table 0 below.
                    RowIndex = DtEmp.Rows.IndexOf(DtEmp.Rows.Find(rw.Code))
                    ' An ID not in the database is a new employee, named as the employee window
                    ' names one: its row goes with the rows written and is marked Added below.
                    If RowIndex < 0 Then DtEmp = _dataSet.Tables(0) : RowIndex = DtEmp.Rows.IndexOf(DtEmp.Rows.Add(rw.Code)) : DtEmp.Rows(RowIndex).Item("var_name") = rw.Name.ItemCode
                    DtEmp.Rows(RowIndex).Item("var_code") = rw.Code
                    DtEmp.Rows(RowIndex).Item("var_info1") = rw.Name.ItemCode
                    DtEmp.Rows(RowIndex).Item("var_info4") = rw.EmpID.ItemCode
                    DtEmp.Rows(RowIndex).Item("var_desc") = rw.Gender.ItemCode
                    DtEmp.Rows(RowIndex).Item("var_info5") = rw.IDNo
                    DtEmp.Rows(RowIndex).Item("var_ref1") = rw.TaxID.ItemCode
                    DtEmp.Rows(RowIndex).Item("var_ref2") = rw.TaxCode.ItemCode

                    DtEmp.Rows(RowIndex).Item("num_info1") = rw.OrgSalary
                    DtEmp.Rows(RowIndex).Item("num_info2") = rw.OTSalary

                    DtEmp.Rows(RowIndex).Item("int_info1") = rw.DOB
                    DtEmp.Rows(RowIndex).Item("int_info2") = rw.StartDate
                    DtEmp.Rows(RowIndex).Item("int_info3") = rw.EndDate
                    DtEmp.Rows(RowIndex).Item("int_info4") = rw.HoldDate

                End If
            End Sub)

            ' The employees changed above are the rows written.
            If dt.Tables(0).GetChanges() IsNot Nothing Then _dataSet.Tables(0).Merge(dt.Tables(0).GetChanges())

            ' FirstTotal and FirstStep copy the counters, so the posted call shows these values
            ' even though Progress keeps changing in the loop.
            RowCount = _dataSet.Tables(0).Rows.Count
            Progress = 1
            Dim FirstTotal As Integer = RowCount : Dim FirstStep As Integer = Progress
            Me.BeginInvoke(New UiCallback(Sub() StartProcess(FirstTotal, FirstStep)))

            ' AcceptChanges resets every row to Unchanged, so the loop alone sets each row's
            ' state, and that state decides whether the adapter inserts, updates or skips the row.
            _dataSet.Tables(0).AcceptChanges()
            'Check employee record is exist, then set record is modified otherwise, is added.
            For Each r As DataRow In _dataSet.Tables(0).Rows
                Dim CurrentStep As Integer = Progress
                Me.BeginInvoke(New UiCallback(Sub() UpdateCount(CurrentStep)))
                Progress += 1
                ' In update mode, a key already in dt table 0 is updated and a new key is
                ' inserted. Otherwise existing keys stay Unchanged and the adapter skips them, so
                ' only new employees are written.
                If UpdateModeRadio.Checked Then
                    If IsNothing(dt.Tables(0).Rows.Find(r(0))) Then r.SetAdded() Else r.SetModified()
                Else
                    If IsNothing(dt.Tables(0).Rows.Find(r(0))) Then r.SetAdded()
                End If
                ' A one-millisecond pause per row paces the loop against the progress updates
                ' posted to the form.
                Thread.Sleep(1)
            Next
#Region "FixCode"

            IsUpdateDatabase = True
            ' The command builder supplies the adapter's insert and update commands from its
            ' select command; Update then sends Added rows as INSERT and Modified rows as UPDATE.
            e = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))

            ' The MT-EMP row of the prefix table gets the LastID read from table 4 (1 when table 4
            ' is empty), and only when NewRows is not empty.
            If NewRows.Count > 0 Then UpdateTable("dorvolio_sys_prefix", {"var_modid", "=", "MT-EMP"}, {"int_lastid", LastID})
#End Region

            Me.BeginInvoke(New UiCallback(Sub() Increase()))
            ' The second sheet is optional; without it the import ends after the employees.
            If IsValidExcelSheet(FilePath, "SHEET2") Then
                Dim DtExcelWaiting As DataTable
                Dim ColNamesWaiting As List(Of String)

                Me.BeginInvoke(New UiCallback(Sub() SetText("Import Employee Waiting Type Page 2.")))
                _dataSet.Tables(1).Rows.Clear()

                ' The procedure is called again after the employee save and its tables are
                ' rekeyed; table 6 takes a two-column key.
                dt = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
                dt.Tables(0).PrimaryKey = {dt.Tables(0).Columns(0)}
                dt.Tables(5).PrimaryKey = {dt.Tables(5).Columns(1)}
                dt.Tables(6).PrimaryKey = {dt.Tables(6).Columns(0), dt.Tables(6).Columns(1)}

                DtExcelWaiting = ExcelToDatatable(FilePath, "SHEET2")
                ColNamesWaiting = DtExcelWaiting.Columns.Cast(Of DataColumn) _
                           .Where(Function(x) x.Ordinal > 0 AndAlso x.Ordinal <= 3 OrElse x.Ordinal > 6) _
                           .Select(Function(x) x.ColumnName).ToList

                DtExcelWaiting.AsEnumerable.Cast(Of DataRow).ToList.ForEach( _
                    Sub(itm)
                        Dim EmpNo As String
                        Dim WType As String
                        Dim OrgLvDay As String
                        Dim HoldDel As String
                        Dim StartDate As String
                        Dim EndDate As String
                        Dim EndDate2 As String
                        Dim HoldDate As String
                        Dim OTRate As String
                        Dim IsNullEndDate As Boolean

                        ' Sheet columns 0 to 3, 6 and 7 to 10 are read, and the four dates fall
                        ' back to empty strings when blank.
                        EmpNo = itm.Item(0)
                        WType = itm.Item(1)
                        OrgLvDay = itm.Item(2)
                        OTRate = itm.Item(3)
                        HoldDel = itm.Item(6)
                        StartDate = NullOK(itm.Item(7), "")
                        EndDate = NullOK(itm.Item(8), "")
                        EndDate2 = NullOK(itm.Item(9), "")
                        HoldDate = NullOK(itm.Item(10), "")

                        IsNullEndDate = True

                        ' A row already made for this employee and waiting type is reused only
                        ' when one of them carries the same Hold/Deduct value; otherwise
                        ' IsNullEndDate stays True and a new row is made.
                        Dim MatchRows As DataRow() = _dataSet.Tables(1).Select(String.Format("var_ref1 = '{0}' AND var_info2 = '{1}'", EmpNo, WType))
                        For Each nr In MatchRows
                            If nr("var_info3") = HoldDel Then
                                IsNullEndDate = False
                                Exit For
                            End If
                        Next
                        If IsNullEndDate Then
                            If IsValidEmpCode(dt, EmpNo) Then
                                ' The new row holds EmpNo and WType with empty strings elsewhere,
                                ' and the next Select finds it again by its blank var_info3 and
                                ' int_info1.
                                _dataSet.Tables(1).Rows.Add(EmpNo, WType, "", "", "", "", "", "", "", "", "")
                            End If
                            MatchRows = _dataSet.Tables(1).Select(String.Format("var_ref1 = '{0}' AND var_info2 = '{1}' AND var_info3 = '{2}' AND int_info1 =''", EmpNo, WType, ""))
                        End If

                        ' Values are set by column positions 4 to 10 of the first match, so the
                        ' table's column order must follow these indexes.
                        MatchRows.FirstOrDefault.Item(5) = OTRate 'OT Rate
                        MatchRows.FirstOrDefault.Item(4) = OrgLvDay 'Days
                        MatchRows.FirstOrDefault.Item(6) = HoldDel 'Hold/Deduct
                        MatchRows.FirstOrDefault.Item(7) = StartDate 'Start Date
                        MatchRows.FirstOrDefault.Item(8) = EndDate 'End Edate
                        MatchRows.FirstOrDefault.Item(9) = EndDate2 'End Date
                        MatchRows.FirstOrDefault.Item(10) = HoldDate 'Hold Date
                    End Sub)

                RowCount = _dataSet.Tables(1).Rows.Count
                Progress = 1
                Me.BeginInvoke(New UiCallback(Sub() StartProcess(RowCount, Progress)))

                ' After AcceptChanges every row is set Added, so each row built from the sheet is
                ' inserted. The table was cleared at the start of this stage and so holds only
                ' those rows.
                _dataSet.Tables(1).AcceptChanges()

                _dataSet.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

                IsUpdateDatabase = True
                e = New MySqlCommandBuilder(_dataAdapters(1))
                _dataAdapters(1).Update(_dataSet.Tables(1))

                Me.BeginInvoke(New UiCallback(Sub() Increase()))
            End If

            ' This is reached only when every stage has finished without an exception.
            CloseForm("import")

        Catch ex As Exception
            ' An exception at any stage, from reading a sheet to either adapter Update, ends here.
            ' The progress display is advanced and the process ended before the message is shown.
            Me.BeginInvoke(New UiCallback(Sub() Increase()))
            EndProcess()
            MsgBox("Error: " & ex.Message, vbCritical, AppMsg)
        End Try
    End Sub


#End Region

#End Region


End Class
