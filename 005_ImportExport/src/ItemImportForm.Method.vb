Imports System.Data.OleDb
Imports System.IO
Imports System.Threading
Imports OfficeOpenXml
Imports CustomClass.CustomModule
Partial Public Class ItemImportForm
    Inherits System.Windows.Forms.Form

    ''[ 1. Declare Variable ]'''''''''''''''''''''''''''''''''''''''''''''

#Region "Method_1. Import-Export"
#Region "Import"
    Public Function IsValidExcelSheet(ByVal ExcelFilePath As String, ByVal SheetName As String) As Boolean
        Dim con As OleDbConnection
        ' The provider is chosen from the extension of Me.FilePath, so it must be set before this
        ' call; any extension other than .xls or .xlsx leaves Provider empty and Open then throws.
        Dim Ext = Path.GetExtension(Me.FilePath)
        Dim HDR = "YES"
        Dim Provider As String = ""
        Select Case Ext
            Case ".xls" 'Excel 97-03
                Provider = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Extended Properties='Excel 8.0;HDR={1}'", Me.FilePath, HDR)
            Case ".xlsx" 'Excel 07
                Provider = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Extended Properties='Excel 12.0 Xml;HDR={1}'", Me.FilePath, HDR)
        End Select
        con = New OleDbConnection(Provider)
        Dim ObjDT As New DataTable
        Try
            'Get SheetName
            Dim rowdr As DataRow
            con.Open()
            ObjDT = con.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing)
            con.Close()
            ' OLE DB lists worksheets with a trailing $ (for example Sheet1$), so SheetName must
            ' include it here, while ExcelToDatatable appends the $ itself.
            rowdr = ObjDT.Rows.Cast(Of DataRow)().Where(Function(r) r("TABLE_NAME").ToString() = SheetName).FirstOrDefault()
            If Not IsNothing(rowdr) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub Import()
        Dim OFD As New OpenFileDialog
        OFD.Title = "Import File"
        Dim Diaresult As DialogResult

        Select Case Me.FormName
            Case Else
                OFD.DefaultExt = "*.xlsx"
                OFD.Filter = "Excel File (*.xlsx)|*.xlsx;"
        End Select

        OFD.RestoreDirectory = True
        Try
            Diaresult = OFD.ShowDialog()
            If Diaresult = DialogResult.OK Then
                Me.FilePath = OFD.FileName
                Me.btnOK.Enabled = False
                Me.IsProcess = True
                Select Case Me.FormName
                    Case FORM_NAME.ItemImport
                        Me.WorkerThread = New Thread(AddressOf Me.ImportItems)
                End Select
                ' A background thread does not keep the process alive once the application exits.
                Me.WorkerThread.IsBackground = True
                Me.WorkerThread.Start()
            End If
        Catch ex As Exception
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.AppMsg, MSG_KEY.UpdateError, New String() {ex.Message})
        End Try

    End Sub
    Public Function ExcelToDatatable(ByVal ExcelFilePath As String, ByVal SheetName As String) As DataTable
        Dim Ext = Path.GetExtension(Me.FilePath)
        Dim Provider As String = ""
        Select Case Ext
            Case ".xls" 'Excel 97-03
                ' IMEX=1 makes the driver read mixed-type columns as text.
                Provider = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Extended Properties='Excel 8.0;HDR=NO;IMEX=1;'", Me.FilePath)
            Case ".xlsx" 'Excel 07
                Provider = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Extended Properties='Excel 12.0 Xml;HDR=NO;IMEX=1;';", Me.FilePath)
        End Select
        Dim DT As New DataTable
        Try
            Dim HeaderRow As DataRow
            Using Connection As New OleDbConnection(Provider)
                Connection.Open()
                ' A ] in the sheet name is doubled so the name stays inside the brackets.
                Using Command As New OleDbCommand("SELECT * From [" & SheetName.Replace("]", "]]") & "$]", Connection)
                    Command.CommandType = CommandType.Text
                    Using Reader As OleDbDataReader = Command.ExecuteReader()
                        DT.Load(Reader)
                    End Using
                End Using

            End Using

            ' HDR=NO reads the header as ordinary data, so row 0 supplies the column names; a
            ' sheet with no rows at all throws here.
            HeaderRow = DT.Rows(0)
            ' Two header cells with the same text make this throw a DuplicateNameException.
            DT.Columns.Cast(Of DataColumn).ToList.ForEach(Sub(nc) nc.ColumnName = HeaderRow(nc).ToString())
            ' CopyToDataTable throws on an empty sequence, so a sheet holding only the header row
            ' returns DT emptied of rows but keeping its renamed columns.
            Dim rr = DT.Rows.Cast(Of DataRow).Where(Function(r) r IsNot HeaderRow).ToList
            If rr.Count > 0 Then
                Return rr.CopyToDataTable()
            Else
                DT.Rows.Clear()
                Return DT
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Export"
    Public Sub Export()
        Dim SFD As New SaveFileDialog
        SFD.Title = "Export File"
        Dim Diaresult As DialogResult
        Dim FS As FileStream

        Select Case Me.FormName
            Case Else
                SFD.DefaultExt = "*.xlsx"
                SFD.Filter = "Excel File(*.xlsx)|*.xlsx;"
        End Select

        SFD.RestoreDirectory = True
        ' Overwrite is confirmed by the prompt below instead of by the dialog.
        SFD.OverwritePrompt = False
        Try
            Diaresult = SFD.ShowDialog()
            If Diaresult = DialogResult.OK Then
                Me.FilePath = SFD.FileName
                If File.Exists(Me.FilePath) Then
                    If MsgBox("File name has already been exist." & vbCrLf & "Do you want to replace from the existing file?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, CustomClass.CustomModule.AppMsg) = MsgBoxResult.Yes Then
                        ' Opening the file first throws an IOException if another process holds
                        ' it, so the delete is skipped and the error message is shown instead.
                        FS = New FileStream(Me.FilePath, FileMode.Open)
                        FS.Close()
                        File.Delete(Me.FilePath)
                    Else
                        Exit Sub
                    End If
                End If
                Me.btnOK.Enabled = False
                Me.IsProcess = True
                ' The range is read on the UI thread before the worker starts, because the worker
                ' must not touch the text boxes.
                Me.RangeFrom = Me.FromTextBox.Text.Trim()
                Me.RangeTo = Me.RangeToBox.Text.Trim()
                Select Case Me.FormName
                    Case Else
                        Me.WorkerThread = New Thread(AddressOf Me.EXP_GENERAL)
                End Select
                Me.WorkerThread.IsBackground = True
                Me.WorkerThread.Start()
            End If
        Catch ex As Exception
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.AppMsg, MSG_KEY.UpdateError, New String() {ex.Message})
        End Try

    End Sub
    Public Sub EXP_GENERAL()
        Try
            Dim ds = GetProcedure("DORVOLIO_PRO_IMP_EXP_2", "P1", Me.FormName.ToString(), "P2", Me.RangeFrom, "P3", Me.RangeTo)
            Dim pkg As New ExcelPackage
            Dim wb As ExcelWorkbook = pkg.Workbook
            Dim x As Integer
            For x = 0 To ds.Tables.Count - 1
                Dim ws = wb.Worksheets.Add("SHEET" & x + 1)
                ' Keeps the header row visible while scrolling.
                ws.View.FreezePanes(2, 1)

                For Each c In ds.Tables(x).Columns.Cast(Of DataColumn).ToList
                    ws.Cells(1, c.Ordinal + 1).Value = c.ColumnName
                    ws.Cells(1, c.Ordinal + 1).AddComment(c.ColumnName, "System")
                    ws.Column(c.Ordinal + 1).BestFit = True
                Next

                Dim rc As Integer = ds.Tables(x).Rows.Count
                Dim irc As Integer = 1
                Me.BeginInvoke(Sub()
                                   Me.lblLoading.Text = "Please Wait..."
                                   Me.PercentLabel.Text = "0.00%"
                               End Sub)
                For Each r As DataRow In ds.Tables(x).Rows
                    Me.BeginInvoke(Sub()
                                       ' Progress is the share of rows written, e.g. row 50 of 200
                                       ' gives 25; an empty table never enters this loop, so rc is
                                       ' never zero here.
                                       Me.ImportProgressBar.Value = (irc / rc) * 100
                                       lblLoading.Text = "Please Wait... " & "(Processing Line: " & Format(irc, "#,##0") & ")"
                                       PercentLabel.Text = CDec(ImportProgressBar.Value).ToString("#,##0.00") & "%"
                                   End Sub)
                    ' Row 1 holds the headers, so the counter is advanced before writing and the
                    ' first data row lands in row 2.
                    irc = irc + 1
                    For Each c In ds.Tables(x).Columns.Cast(Of DataColumn).ToList
                        ws.Cells(irc, c.Ordinal + 1).Value = r(c.ColumnName)
                    Next
                    Thread.Sleep(1)
                Next

                ' Runs after the data is written so widths fit the values as well as the headers.
                ws.Cells.AutoFitColumns()
            Next

            Dim sFile As New FileInfo(FilePath)
            ' The workbook reaches disk only here, after every result set has been added.
            pkg.SaveAs(sFile)

            Me.BeginInvoke(Sub()
                               Me.ImportProgressBar.Value = 0
                               Me.lblLoading.Text = ""
                               Me.PercentLabel.Text = ""
                           End Sub)


            Me.CloseForm("export")
        Catch ex As Exception
            Me.EndProcess()
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.AppMsg, MSG_KEY.UpdateError, New String() {ex.Message})
        End Try

    End Sub
#End Region
#End Region

    ''[ 2. Function ]''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub CloseForm(ByVal Type As String)
        ' These flags are cleared on the calling thread; only the close call is marshalled to the
        ' UI thread.
        IsProcess = False
        IsUpdateDatabase = False
        Me.BeginInvoke(Sub()
                           Select Case Me.FormName
                               Case FORM_NAME.ItemImport
                                   Me.MT_Invoke("CLOSE_IMP", Type, New Object() {})
                           End Select
                       End Sub)
    End Sub

    Public Sub EndProcess()
        Me.BeginInvoke(Sub()
                           Me.btnOK.Enabled = True
                           Me.IsProcess = False
                           Me.IsUpdateDatabase = False
                       End Sub)
    End Sub

End Class
