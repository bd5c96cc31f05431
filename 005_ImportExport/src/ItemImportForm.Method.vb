' Runs the import and export work for this form. Import and Export each show a file dialog, store
' the chosen path in FilePath, set IsProcess, disable the OK button and start WorkerThread as a
' background thread. Export runs EXP_GENERAL, which fills one worksheet per returned table with
' EPPlus, saves to FilePath and calls CloseForm. On failure it calls EndProcess instead. Worker
' code reaches the UI controls only through BeginInvoke.
Imports System.Data.OleDb
Imports System.IO
Imports System.Threading
Imports OfficeOpenXml
Imports CustomClass.CustomModule
Partial Public Class SYS_IE_ITE
    Inherits System.Windows.Forms.Form

    ''[ 1. Declare Variable ]'''''''''''''''''''''''''''''''''''''''''''''

#Region "Method_1. Import-Export"
#Region "Import"
    ''' <summary>
    ''' Passes the path and sheet name straight to SYS_IE's shared version and returns its result
    ''' unchanged.
    ''' </summary>
    Public Function IsValidExcelSheet(ByVal ExcelFilePath As String, ByVal SheetName As String) As Boolean
        ' OLE DB (Jet/ACE) is not available, so the workbook is read with EPPlus.
        Return SYS_IE.IsValidExcelSheet(ExcelFilePath, SheetName)
    End Function
    Public Sub Import()
        Dim OFD As New OpenFileDialog
        OFD.Title = "Import File"
        Dim Diaresult As DialogResult

        ' The only branch is Case Else, so every form name gets the same xlsx filter.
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
                    ' Only the ItemImport form name assigns a new worker here.
                    Case FORM_NAME.ItemImport
                        Me.WorkerThread = New Thread(AddressOf Me.ImportItems)
                End Select
                ' As a background thread, the worker does not keep the process alive once the
                ' foreground threads end.
                Me.WorkerThread.IsBackground = True
                Me.WorkerThread.Start()
            End If
        Catch ex As Exception
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.AppMsg, MSG_KEY.UpdateError, New String() {ex.Message})
        End Try

    End Sub
    Public Function ExcelToDatatable(ByVal ExcelFilePath As String, ByVal SheetName As String) As DataTable
        ' OLE DB (Jet/ACE) is not available, so the workbook is read with EPPlus.
        Return SYS_IE.ExcelToDatatable(ExcelFilePath, SheetName)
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
        ' The built-in overwrite prompt is off because the code below asks its own question and
        ' deletes the old file before the worker writes.
        SFD.OverwritePrompt = False
        Try
            Diaresult = SFD.ShowDialog()
            If Diaresult = DialogResult.OK Then
                Me.FilePath = SFD.FileName
                If File.Exists(Me.FilePath) Then
                    If MsgBox("File name has already been exist." & vbCrLf & "Do you want to replace from the existing file?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, CustomClass.CustomModule.AppMsg) = MsgBoxResult.Yes Then
                        ' If the file cannot be opened, this throws before File.Delete runs, and
                        ' the Catch below reports the message.
                        FS = New FileStream(Me.FilePath, FileMode.Open)
                        FS.Close()
                        File.Delete(Me.FilePath)
                    Else
                        Exit Sub
                    End If
                End If
                Me.btnOK.Enabled = False
                Me.IsProcess = True
                ' Both range boxes are read here on the UI thread, so the worker uses the stored
                ' strings rather than the controls.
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
            ' The form name goes in as P1 and the trimmed range as P2 and P3. Each table in the
            ' returned set becomes one worksheet.
            Dim ds = GetProcedure("DORVOLIO_PRO_IMP_EXP_2", "P1", Me.FormName.ToString(), "P2", Me.RangeFrom, "P3", Me.RangeTo)
            Using pkg As New ExcelPackage
            Dim wb As ExcelWorkbook = pkg.Workbook
            Dim x As Integer
            For x = 0 To ds.Tables.Count - 1
                Dim ws = wb.Worksheets.Add("SHEET" & x + 1)
                ' Freezing at row 2, column 1 keeps the header row visible while scrolling.
                ws.View.FreezePanes(2, 1)

                For Each c In ds.Tables(x).Columns.Cast(Of DataColumn).ToList
                    ws.Cells(1, c.Ordinal + 1).Value = c.ColumnName
                    ws.Cells(1, c.Ordinal + 1).AddComment(c.ColumnName, "System")
                    ws.Column(c.Ordinal + 1).BestFit = True
                Next

                Dim rc As Integer = ds.Tables(x).Rows.Count
                ' Row 1 holds the headers and irc is incremented before each write, so the first
                ' data row lands on row 2.
                Dim irc As Integer = 1
                Me.BeginInvoke(Sub()
                                   Me.lblLoading.Text = "Please Wait..."
                                   Me.PercentLabel.Text = "0.00%"
                               End Sub)
                For Each r As DataRow In ds.Tables(x).Rows
                    ' The per-row copy gives each queued lambda its own row number, not irc's
                    ' later value. For example, with rc = 200, row 50 sets the bar to 25 and shows
                    ' "25.00%".
                    Dim curIrc As Integer = irc
                    Me.BeginInvoke(Sub()
                                       Me.ImportProgressBar.Value = (curIrc / rc) * 100
                                       lblLoading.Text = "Please Wait... " & "(Processing Line: " & Format(curIrc, "#,##0") & ")"
                                       PercentLabel.Text = CDec(ImportProgressBar.Value).ToString("#,##0.00") & "%"
                                   End Sub)
                    irc = irc + 1
                    For Each c In ds.Tables(x).Columns.Cast(Of DataColumn).ToList
                        ws.Cells(irc, c.Ordinal + 1).Value = r(c.ColumnName)
                    Next
                    ' Sleeping 1 ms per row gives the UI thread a chance to process the queued
                    ' updates, and it also makes large tables take noticeably longer.
                    Thread.Sleep(1)
                Next

                ' Columns are fitted after all rows are written, so the widths follow the data as
                ' well as the headers.
                ws.Cells.AutoFitColumns()
            Next

            pkg.SaveAs(New FileInfo(FilePath))
            End Using

            Me.BeginInvoke(Sub()
                               Me.ImportProgressBar.Value = 0
                               Me.lblLoading.Text = ""
                               Me.PercentLabel.Text = ""
                           End Sub)


            ' The progress reset above is queued before the close, so it runs before CloseForm's
            ' queued close.
            Me.CloseForm("export")
        Catch ex As Exception
            ' EndProcess re-enables OK and clears the flags so the user can try again after the
            ' error message.
            Me.EndProcess()
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.AppMsg, MSG_KEY.UpdateError, New String() {ex.Message})
        End Try

    End Sub
#End Region
#End Region

    ''[ 2. Function ]''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub CloseForm(ByVal Type As String)
        ' Both flags are cleared on the calling thread at once, while the close itself is queued
        ' to the UI thread.
        IsProcess = False
        IsUpdateDatabase = False
        Me.BeginInvoke(Sub()
                           Select Case Me.FormName
                               Case FORM_NAME.ItemImport
                                   ' Only the ItemImport form name triggers the CLOSE_IMP call.
                                   ' For other names, CloseForm only resets the flags.
                                   Me.MT_Invoke("CLOSE_IMP", Type, New Object() {})
                           End Select
                       End Sub)
    End Sub

    Public Sub EndProcess()
        ' EndProcess is called from the worker, so control changes are marshalled to the UI
        ' thread.
        Me.BeginInvoke(Sub()
                           Me.btnOK.Enabled = True
                           Me.IsProcess = False
                           Me.IsUpdateDatabase = False
                       End Sub)
    End Sub

End Class
