Imports System.IO
Imports System.Globalization
Imports OfficeOpenXml
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Excel"
    ''' <summary>
    ''' Reads one sheet of an .xlsx workbook through EPPlus (OLE DB Jet/ACE does not exist here).
    ''' The first used row gives the column names and every later row one DataRow; as with the
    ''' text import the old provider did (HDR=NO;IMEX=1), every column is text. Empty cells are
    ''' DBNull, dates come as dd-MMM-yyyy text, and rows with no value at all are left out.
    ''' </summary>
    Public Shared Function ExcelToDatatable(ByVal ExcelFilePath As String, ByVal SheetName As String) As DataTable
        Using Package As New ExcelPackage(New FileInfo(ExcelFilePath))
            Dim Sheet As ExcelWorksheet = FindSheet(Package, SheetName)
            If Sheet Is Nothing Then Throw New ArgumentException("The sheet '" & SheetName & "' is not found in " & Path.GetFileName(ExcelFilePath) & ".")
            Dim Table As New DataTable(Sheet.Name)
            If Sheet.Dimension Is Nothing Then Return Table
            Dim FirstRow As Integer = Sheet.Dimension.Start.Row, LastRow As Integer = Sheet.Dimension.End.Row
            Dim FirstCol As Integer = Sheet.Dimension.Start.Column, LastCol As Integer = Sheet.Dimension.End.Column
            For c As Integer = FirstCol To LastCol
                Dim Header As String = CellText(Sheet.Cells(FirstRow, c))
                ' A blank header gets the provider's own name for it (F1, F2, ...). Two equal
                ' headers throw DuplicateNameException, as they did before.
                Table.Columns.Add(If(Header = "", "F" & (c - FirstCol + 1), Header), GetType(String))
            Next
            For r As Integer = FirstRow + 1 To LastRow
                Dim Values(LastCol - FirstCol) As Object
                Dim HasValue As Boolean = False
                For c As Integer = FirstCol To LastCol
                    Dim Text As String = CellText(Sheet.Cells(r, c))
                    Values(c - FirstCol) = If(Text = "", CObj(DBNull.Value), Text)
                    HasValue = HasValue OrElse Text <> ""
                Next
                If HasValue Then Table.Rows.Add(Values)
            Next
            Return Table
        End Using
    End Function

    ''' <summary>
    ''' The sheet whose name equals SheetName, ignoring letter case and a trailing "$" (the form
    ''' OLE DB gave sheet names), or Nothing.
    ''' </summary>
    Private Shared Function FindSheet(ByVal Package As ExcelPackage, ByVal SheetName As String) As ExcelWorksheet
        Dim Wanted As String = SheetName.Trim().TrimEnd("$"c)
        Return Package.Workbook.Worksheets.FirstOrDefault(Function(s) String.Equals(s.Name.Trim(), Wanted, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function CellText(ByVal Cell As ExcelRange) As String
        Dim Value As Object = Cell.Value
        If Value Is Nothing Then Return ""
        If TypeOf Value Is DateTime Then Return DateText(CDate(Value))
        If TypeOf Value Is Double AndAlso IsDateFormat(Cell.Style.Numberformat.NumFmtID, Cell.Style.Numberformat.Format) Then
            Return DateText(DateTime.FromOADate(CDbl(Value)))
        End If
        Return Convert.ToString(Value)
    End Function

    Private Shared Function DateText(ByVal Value As DateTime) As String
        Dim Text As String = Value.ToString("dd-MMM-yyyy", CultureInfo.InvariantCulture)
        If Value.TimeOfDay <> TimeSpan.Zero Then Text &= Value.ToString(" HH:mm:ss", CultureInfo.InvariantCulture)
        Return Text
    End Function

    Private Shared Function IsDateFormat(ByVal FormatId As Integer, ByVal Format As String) As Boolean
        If (FormatId >= 14 AndAlso FormatId <= 22) OrElse (FormatId >= 45 AndAlso FormatId <= 47) Then Return True
        Dim f As String = If(Format, "").ToLowerInvariant()
        Return f.Contains("yy") OrElse f.Contains("dd") OrElse f.Contains("mmm") OrElse f.Contains("m/d") OrElse f.Contains("d/m")
    End Function
#End Region

#Region "Process"
    ''' <summary>
    ''' Re-enables OK after a stopped import or export. Workers call it, so it runs on the UI
    ''' thread.
    ''' </summary>
    Public Sub EndProcess()
        Me.BeginInvoke(New UiCallback(Sub()
                                          btnOK.Enabled = True
                                          IsProcess = False
                                          IsUpdateDatabase = False
                                      End Sub))
    End Sub

    ''' <summary>
    ''' Reports the finished import or export (Type names it) and closes the dialog with OK, so
    ''' the caller reloads its list.
    ''' </summary>
    Public Sub CloseForm(ByVal Type As String)
        IsProcess = False
        IsUpdateDatabase = False
        Me.BeginInvoke(New UiCallback(Sub()
                                          MsgBox("The " & Type & " is completed successfully!", MsgBoxStyle.Information, AppMsg)
                                          Me.DialogResult = DialogResult.OK
                                          Me.Close()
                                      End Sub))
    End Sub
#End Region

#Region "Progress"
    Private Title As String
    Private Th_Count_Max, Th_Count_Current As Integer
    Private pbCounter, bw_PBCount As Integer

    ''' <summary>
    ''' Shows Current of Total records on the bar and the two labels. All progress helpers below
    ''' end here; workers queue them on the UI thread with BeginInvoke.
    ''' </summary>
    Private Sub ShowProgress(ByVal Current As Integer, ByVal Total As Integer)
        ProgressIndicator.Maximum = Math.Max(Total, 0)
        ProgressIndicator.Value = Math.Max(0, Math.Min(Current, ProgressIndicator.Maximum))
        lblLoading.Text = "Now " & If(_importExport = IMP_EXP.Import, "importing ", "exporting ") & ProgressValue & " " & ProgressIndicator.Value & " of " & Total & " records"
        PercentLabel.Text = If(Total > 0, (ProgressIndicator.Value * 100 / Total).ToString("0.##"), "0") & " %"
    End Sub

    Private Sub StepProgress()
        ShowProgress(ProgressIndicator.Value + 1, ProgressIndicator.Maximum)
    End Sub

    Private Sub ClearProgress()
        ProgressIndicator.Value = 0
        lblLoading.Text = ""
        PercentLabel.Text = ""
    End Sub

    ''' <summary>The status label, under the name some routines give it.</summary>
    Private ReadOnly Property LabelInformation As Label
        Get
            Return lblLoading
        End Get
    End Property

    Private ReadOnly Property lblMsgEnd As Label
        Get
            Return lblLoading
        End Get
    End Property

    Private ReadOnly Property UpdMarq As Action(Of String)
        Get
            Return New Action(Of String)(AddressOf SetText)
        End Get
    End Property

    Private Sub SetText(ByVal Text As String)
        lblLoading.Text = Text
    End Sub

    Private Sub EXCUTE_SERVER_BY_TIME(ByVal Message As String, ByVal Target As Label)
        Target.Text = Message & Now.ToString("HH:mm:ss")
    End Sub

    ' Total defaults to the rows of the first table being imported.
    Private Sub StartProcess(Optional ByVal Total As Integer = -1, Optional ByVal Current As Integer = 1)
        ShowProgress(Current - 1, If(Total < 0, _dataSet.Tables(0).Rows.Count, Total))
    End Sub

    ' Without arguments it shows the finished bar.
    Private Sub ShowProcess(Optional ByVal Total As Integer = -1, Optional ByVal Current As Integer = -1)
        If Current < 0 Then Increase() Else ShowProgress(Current - 1, Total)
    End Sub

    Private Sub CloseProcess()
        ClearProgress()
    End Sub

    Private Sub UpdateCount(ByVal Current As Integer)
        ShowProgress(Current - 1, ProgressIndicator.Maximum)
    End Sub

    Private Sub Increase()
        ShowProgress(ProgressIndicator.Maximum, ProgressIndicator.Maximum)
    End Sub

    Private Sub InitialProgress(ByVal Total As Integer, ByVal Current As Integer)
        ShowProgress(Current - 1, Total)
    End Sub

    Private Sub SetValueProgress(ByVal Current As Integer)
        UpdateCount(Current)
    End Sub

    Private Sub ResetProgress(ByVal Total As Integer)
        ShowProgress(0, Total)
    End Sub

    Private Sub UpdateProgress(ByVal Current As Integer)
        UpdateCount(Current)
    End Sub

    Private Sub FinishProgress()
        Increase()
    End Sub

    ''' <summary>
    ''' Mode 0 starts a bar of Total records, 1 moves it one record, an even mode above 1 shows it
    ''' finished and an odd one clears it after a failure.
    ''' </summary>
    Private Sub ShowProgressStage(ByVal Mode As Integer, Optional ByVal Total As Integer = 0)
        If Mode = 0 Then
            ShowProgress(0, Total)
        ElseIf Mode = 1 Then
            StepProgress()
        ElseIf Mode Mod 2 = 0 Then
            Increase()
        Else
            ClearProgress()
        End If
    End Sub

    ''' <summary>
    ''' Reset starts a bar of Maximum records, StepIt moves it one record; Text follows Title in
    ''' the status label.
    ''' </summary>
    Private Sub ShowTitledProgress(ByVal Title As String, ByVal Text As String, ByVal Maximum As Integer, ByVal StepIt As Boolean, ByVal Reset As Boolean)
        If Reset Then ShowProgress(0, Maximum)
        If StepIt Then StepProgress()
        lblLoading.Text = Title & " - " & Text
    End Sub

    Private Sub FillProgressBar(ByVal Maximum As Integer, ByVal Value As Integer, ByVal Text As String)
        ShowProgress(Value - 1, Maximum)
        lblLoading.Text = Text
    End Sub

    ' A percentage bar: a text starts a new stage, each call adds 5 %.
    Private Sub StepPercentProgress(ByVal Text As String)
        If Text <> "" Then lblLoading.Text = Text
        ProgressIndicator.Maximum = 100
        ProgressIndicator.Value = Math.Min(ProgressIndicator.Value + 5, 100)
        PercentLabel.Text = ProgressIndicator.Value & " %"
    End Sub

    Private Sub FillPercentProgress()
        ProgressIndicator.Maximum = 100
        ProgressIndicator.Value = 100
        PercentLabel.Text = "100 %"
    End Sub

    Private Sub Th_Count_ProgressMax()
        ShowProgress(0, Th_Count_Max)
    End Sub

    Private Sub Th_Count_ProgressValue()
        ShowProgress(Th_Count_Current - 1, Th_Count_Max)
    End Sub

    Private Sub Th_Count_ProgressBar_Close()
        Increase()
    End Sub

    Private Sub Th_ProgressBar_Close()
        ClearProgress()
    End Sub

    Private Sub PerformStep_BW_PBCount()
        ShowProgress(0, pbCounter)
    End Sub

    Private Sub PerformStep()
        ShowProgress(bw_PBCount - 1, pbCounter)
    End Sub

    Private Sub WorkDoneMessage()
        Increase()
    End Sub

    Private Sub WorkErrorMessage()
        ShowMsgError()
    End Sub

    Private Sub ShowMsgError()
        ClearProgress()
        lblLoading.Text = "Operation not completed. There are some errors in excel file."
    End Sub

    Private Sub ResetImportProgress()
        ShowMsgError()
    End Sub

    Private Sub UpdateLine()
        ShowMsgError()
    End Sub

    ''' <summary>
    ''' (Total, Current, form) starts a bar, ("insert", id, form) moves it and names the record,
    ''' (, action, form, True) shows it finished.
    ''' </summary>
    Private Sub System_Change(Optional ByVal Action As Object = Nothing, Optional ByVal Record As Object = Nothing, Optional ByVal Name As FORM_NAME = Nothing, Optional ByVal Finished As Boolean = False)
        If Finished Then
            Increase()
        ElseIf TypeOf Action Is String Then
            StepProgress()
            lblLoading.Text = StrConv(CStr(Action), VbStrConv.ProperCase) & " " & ProgressValue & " " & NullOK(Record)
        Else
            ShowProgress(CInt(Record) - 1, CInt(Action))
        End If
    End Sub

    Private Sub WORK_SP(ByVal Total As Integer)
        ShowProgress(0, Total)
    End Sub

    Private Sub NumProgress()
        StepProgress()
    End Sub

    ' Report export: Title holds the record count.
    Private Sub Exp_RPT_process()
        ShowProgress(ProgressIndicator.Value + 1, CInt(Val(Title)))
    End Sub

    Private Sub Exp_Rpt_Finish()
        Increase()
    End Sub
#End Region

#Region "Rules"
    ''' <summary>Column of POS card rows that holds the coded password.</summary>
    Friend Enum Pos_Position
        Password = 12
    End Enum

    ''' <summary>This machine's id, written into imported POS rows.</summary>
    Private ReadOnly Property IDNo As String
        Get
            Return New DORVOLIOHardware().GetDriveSerialNumber()
        End Get
    End Property

    ''' <summary>
    ''' Sets Row's columns by name from name/value pairs, skipping names the table does not
    ''' have; Nothing is stored as DBNull.
    ''' </summary>
    Friend Shared Sub SetColumns(ByVal Row As DataRow, ByVal ParamArray NameValues() As Object)
        For i As Integer = 0 To NameValues.Length - 2 Step 2
            If Row.Table.Columns.Contains(CStr(NameValues(i))) Then Row(CStr(NameValues(i))) = If(NameValues(i + 1), DBNull.Value)
        Next
    End Sub

    Private Const str_Null As String = ""

    Private Shared Function ToStr(ByVal Value As Object) As String
        Return NullOK(Value).Trim()
    End Function

    ''' <summary>The value as text to put between quotes in a DataTable.Select filter.</summary>
    Private Shared Function NullVAL(ByVal Value As Object) As String
        Return NullOK(Value).Replace("'", "''")
    End Function

    Private Shared Function TEXT_FORM(ByVal Value As Object) As String
        Return UCase(NullOK(Value).Trim())
    End Function

    Private Shared Function ToNumber(ByVal Value As Object) As Double
        Return Val(NullOK(Value))
    End Function

    ''' <summary>True when every character is plain ASCII.</summary>
    Private Shared Function IsEnglish(ByVal Value As Object) As Boolean
        Return NullOK(Value).All(Function(c) AscW(c) < 128)
    End Function

    ''' <summary>True when the text holds anything but English letters and digits.</summary>
    Private Shared Function NotIsEnglish(ByVal Value As Object) As Boolean
        Return NullOK(Value).Any(Function(c) Not ((c >= "0"c AndAlso c <= "9"c) OrElse (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "a"c AndAlso c <= "z"c)))
    End Function

    ''' <summary>True when Table has a row whose Columns equal Values, pair by pair.</summary>
    Private Shared Function ExistRecord(ByVal Table As String, ByVal Columns As String(), ByVal Values As Object()) As Boolean
        Dim Where As New List(Of Object)
        For i As Integer = 0 To Columns.Length - 1
            If i > 0 Then Where.Add("AND")
            Where.AddRange({Columns(i), "=", Values(i)})
        Next
        Return GetTable(Table, Columns(0), Nothing, Where.ToArray(), Nothing, Nothing).Rows.Count > 0
    End Function

    Private Shared Function IsValidEmpCode(ByVal Data As DataSet, ByVal EmpNo As String) As Boolean
        Return Not IsNothing(Data.Tables(0).Rows.Find(EmpNo))
    End Function

    Private Shared Function IsNewItemRow(ByVal r As DataRow) As Boolean
        Return UCase(NullOK(r("Item ID")).Trim) = "***NEW***"
    End Function

    ''' <summary>
    ''' Tags a purchase request row with the first check it fails, in the "Is Exist" column the
    ''' import reads: PPMS (type), ADMG (employee), Company Mas (class); a line (SHEET2) with
    ''' Merchandise (location), Class ID, Vendor ID, Product Mas (item) or Uom Mas. A deleted
    ''' request gets the Remark the import looks for.
    ''' </summary>
    Private Sub CheckDataExist(ByVal Dr As DataRow)
        If Not Dr.Table.Columns.Contains("Is Exist") Then Dr.Table.Columns.Add("Is Exist")
        Dr("Is Exist") = ""
        If Dr.Table.Columns.Contains("Item ID") Then
            If Not ExistRecord("dorvolio_mt_loc", {"var_id"}, {Dr("Location ID")}) Then
                Dr("Is Exist") = "Merchandise"
            ElseIf NullOK(Dr("Class ID")) <> "" AndAlso Not ExistRecord("dorvolio_mt_cla", {"var_id"}, {Dr("Class ID")}) Then
                Dr("Is Exist") = "Class ID"
            ElseIf Not ExistRecord("dorvolio_mt_ven", {"var_id"}, {Dr("Vendor ID")}) Then
                Dr("Is Exist") = "Vendor ID"
            ElseIf Not ExistRecord("dorvolio_mt_ite", {"var_id"}, {Dr("Item ID")}) Then
                Dr("Is Exist") = "Product Mas"
            ElseIf Not ExistRecord("dorvolio_mt_ite_uom", {"var_id", "var_uomid"}, {Dr("Item ID"), Dr("Uom ID")}) Then
                Dr("Is Exist") = "Uom Mas"
            End If
            Exit Sub
        End If
        Dr("Remark") = If(ExistRecord("dorvolio_ap_pr", {"var_id", "var_status"}, {Dr("Entry No"), "Deleted"}), "Purchase Request Is Not Found", NullOK(Dr("Remark")))
        If NullOK(Dr("Type")) <> "Purchase Inventory" Then
            Dr("Is Exist") = "PPMS"
        ElseIf Not ExistRecord("dorvolio_mt_emp", {"var_id"}, {Dr("Employee ID")}) Then
            Dr("Is Exist") = "ADMG"
        ElseIf NullOK(Dr("Class ID")) <> "" AndAlso Not ExistRecord("dorvolio_mt_cla", {"var_id"}, {Dr("Class ID")}) Then
            Dr("Is Exist") = "Company Mas"
        End If
    End Sub

    ''' <summary>Purchase order saved: its payment status follows, as when saved on AP_PO.</summary>
    Private Sub ProcessImportedRow(ByVal r As DataRow)
        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-PO", "P2", r("var_id"), "P3", r("var_cur"))
    End Sub

    ' Master items: the prefix counters advanced for new ids are saved.
    Private Shared Sub ProcessSavedRow(ByVal r As DataRow)
        If r.RowState = DataRowState.Modified Then UpdateTable("dorvolio_sys_prefix", {"var_id", "=", r("var_id")}, {"int_lastid", r("int_lastid")})
    End Sub

    Private Shared Sub ProcessSavedItemRow(ByVal r As DataRow)
        ProcessSavedRow(r)
    End Sub

    ''' <summary>
    ''' Adds Source to Target by column position, as far as both go (or, with Columns, target column
    ''' i from sheet column Columns(i)). Dates and numbers that do not convert are stored empty and
    ''' 0, as CopyItemRowToTable does.
    ''' </summary>
    Private Shared Sub AddSheetRow(ByVal Target As DataTable, ByVal Source As DataRow, Optional ByVal Columns() As Integer = Nothing)
        Dim NewRow As DataRow = Target.NewRow()
        For i As Integer = 0 To If(Columns Is Nothing, Math.Min(Target.Columns.Count, Source.Table.Columns.Count), Math.Min(Target.Columns.Count, Columns.Length)) - 1
            Dim c As Integer = If(Columns Is Nothing, i, Columns(i))
            If c >= Source.Table.Columns.Count Then Continue For
            Dim ColumnType As Type = Target.Columns(i).DataType
            If ColumnType = GetType(DateTime) OrElse ColumnType = GetType(TimeSpan) Then
                NewRow(i) = If(IsDate(Source(c)), Source(c), DBNull.Value)
            ElseIf ColumnType = GetType(Double) OrElse ColumnType = GetType(Decimal) OrElse ColumnType = GetType(Integer) OrElse ColumnType = GetType(SByte) OrElse ColumnType = GetType(Long) Then
                NewRow(i) = If(IsNumeric(Source(c)), Source(c), 0)
            Else
                NewRow(i) = Source(c)
            End If
        Next
        Target.Rows.Add(NewRow)
    End Sub

    ' Master items: sheets 3 and 4 fill the two remaining tables.
    Private Sub ImportUomRow(ByVal R As DataRow)
        AddSheetRow(_dataSet.Tables(3), R)
    End Sub

    Private Sub ImportDepartmentRow(ByVal R As DataRow)
        AddSheetRow(_dataSet.Tables(4), R)
    End Sub

    Private Shared Function IsMasterItemNameBlank(ByVal r As DataRow) As Boolean
        Return NullOK(r("Master Item Name")).Trim = ""
    End Function

    Private Shared Function IsMasterItemNameToCheck(ByVal r As DataRow) As Boolean
        Return NullOK(r("Master Item Name")).Trim <> ""
    End Function

    Private Shared Function IsItemIdBlank(ByVal r As DataRow) As Boolean
        Return NullOK(r("Item ID")).Trim = ""
    End Function

    Private Shared Function IsItemIdToCheck(ByVal r As DataRow) As Boolean
        Return NullOK(r("Item ID")).Trim <> ""
    End Function

    Private Shared Function IsItemNameToCheck(ByVal r As DataRow) As Boolean
        Return NullOK(r("Item Name")).Trim <> ""
    End Function

    Private Shared Function IsItemCodeToCheck(ByVal r As DataRow) As Boolean
        Return NullOK(r("Item Code")).Trim <> ""
    End Function

    Private Shared Function IsBarcodeToCheck(ByVal r As DataRow) As Boolean
        Return NullOK(r("Barcode")).Trim <> ""
    End Function

    ' Membership card types, SHEET4 (type, currency, amount, point) and SHEET5 (type, item,
    ' name, uom, then points): amounts and points must be numbers of 0 or more.
    Private Shared Function IsInvalidNumber(ByVal Value As Object) As Boolean
        Return Not IsNumeric(Value) OrElse Val(NullOK(Value)) < 0
    End Function

    Private Shared Function IsInvalidConversionAmount(ByVal row As DataRow) As Boolean
        Return IsInvalidNumber(row(2))
    End Function

    Private Shared Function IsInvalidConversionPoint(ByVal row As DataRow) As Boolean
        Return IsInvalidNumber(row(3))
    End Function

    Private Shared Function IsInvalidItemPoint(ByVal row As DataRow) As Boolean
        Return Enumerable.Range(4, Math.Max(row.Table.Columns.Count - 4, 0)).Any(Function(i) IsInvalidNumber(row(i)))
    End Function

    ''' <summary>
    ''' Membership card types: SHEET1 gives the type and its four accounts (payable, saving
    ''' point, discount, service charge in columns 8 to 11, stored as on POS_CARD_TYPE).
    ''' </summary>
    Private Sub AddCardType(ByVal row As DataRow)
        ' Columns 0 to 7, then the flags from column 12 on (refill ... refund point, negative
        ' amount and point, inactive); the accounts go to the account settings.
        AddSheetRow(_dataSet.Tables(0), row, {0, 1, 2, 3, 4, 5, 6, 7, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22})
        Dim AccountTypes As String() = {"MEM-CARD-PAY", "MEM-CARD-POINT", "MEM-CARD-DIS", "MEM-CARD-SVC"}
        For i As Integer = 0 To 3
            _dataSet.Tables(1).Rows.Add(AccountTypes(i), NullOK(row(0)).Trim, "DEFAULT", NullOK(row(8 + i)).Trim)
        Next
    End Sub

    Private Sub AddDiscountItem(ByVal row As DataRow)
        AddSheetRow(_dataSet.Tables(2), row, {0, 1, 3})
    End Sub

    Private Sub AddPaymentItem(ByVal row As DataRow)
        AddSheetRow(_dataSet.Tables(3), row, {0, 1, 3})
    End Sub

    Private Sub AddPointConversion(ByVal row As DataRow)
        AddSheetRow(_dataSet.Tables(4), row)
    End Sub

    Private Sub AddItemPoint(ByVal row As DataRow)
        AddSheetRow(_dataSet.Tables(5), row, {0, 1, 3, 4})
    End Sub
#End Region

#Region "Export"
    ''' <summary>
    ''' Writes every table that DORVOLIO_PRO_IMP_EXP_2 returns for this form (or the caller's
    ''' PRO_DATA_TABLE) to its own sheet, SHEET1, SHEET2 ..., under a header row.
    ''' </summary>
    Public Sub EXP_GENERAL()
        Try
            Dim ExportDataSet As DataSet
            If IsNothing(DATA_TABLE) Then
                ExportDataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_2", "P1", FormName.ToString & P_ADD_NAME, "P2", RangeFrom, "P3", RangeTo)
            Else
                ExportDataSet = New DataSet
                ExportDataSet.Tables.Add(DATA_TABLE.Copy)
            End If
            Using Package As New ExcelPackage
                For TableIndex As Integer = 0 To ExportDataSet.Tables.Count - 1
                    Dim Table As DataTable = ExportDataSet.Tables(TableIndex)
                    Dim Sheet As ExcelWorksheet = Package.Workbook.Worksheets.Add("SHEET" & TableIndex + 1)
                    Sheet.View.FreezePanes(2, 1)
                    Sheet.Cells.Style.Font.Name = "Arial"
                    Sheet.Cells.Style.Font.Size = 9
                    For Each Column As DataColumn In Table.Columns
                        With Sheet.Cells(1, Column.Ordinal + 1)
                            .Value = Column.ColumnName
                            .Style.Fill.PatternType = Style.ExcelFillStyle.DarkTrellis
                            .Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.LightGray)
                            .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                        End With
                    Next
                    Th_Count_Max = Table.Rows.Count
                    Th_Count_Current = 1
                    Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressMax))
                    For RowIndex As Integer = 0 To Table.Rows.Count - 1
                        Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressValue))
                        Th_Count_Current += 1
                        For Each Column As DataColumn In Table.Columns
                            Dim Value As Object = Table.Rows(RowIndex)(Column)
                            With Sheet.Cells(RowIndex + 2, Column.Ordinal + 1)
                                ' Dates go out as dd-MMM-yyyy text, the form the imports read.
                                .Value = If(TypeOf Value Is DateTime, CDate(Value).ToString("dd-MMM-yyyy", CultureInfo.InvariantCulture), If(IsDBNull(Value), Nothing, Value))
                                .Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                            End With
                        Next
                    Next
                    If Sheet.Dimension IsNot Nothing Then Sheet.Cells(Sheet.Dimension.Address).AutoFitColumns()
                Next
                Package.SaveAs(New FileInfo(FilePath))
            End Using
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressBar_Close))
            CloseForm("export")
        Catch ex As Exception
            EndProcess()
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.CUSTOM, ex.Message)
        End Try
    End Sub
#End Region

End Class
