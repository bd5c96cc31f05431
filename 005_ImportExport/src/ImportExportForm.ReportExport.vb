' Lets the user choose an .xlsx destination, asks before replacing an existing file, and then runs
' the export for the current report on a background thread. RPT_ID chooses the export routine that
' the thread runs. Any unlisted code uses the general export. FilePath is set before the thread
' starts.
Imports System.Data.Common
Imports System.Threading
Imports CustomClass.CustomModule
Partial Public Class SYS_IE
    Inherits Form


    Public Sub Export_Report()
        Dim ExSave As New SaveFileDialog
        ExSave.Title = "Export File"

        Dim _Result As DialogResult
        With ExSave
            .DefaultExt = "*.xlsx"
            .Filter = "Excel File(*.xlsx)|*.xlsx;"
            .RestoreDirectory = True
            ' The built-in overwrite prompt is off because the code below asks its own question
            ' and deletes the old file itself.
            .OverwritePrompt = False
            Try
                _Result = .ShowDialog
                If _Result = Windows.Forms.DialogResult.OK Then
                    FilePath = .FileName
                    If System.IO.File.Exists(FilePath) = True Then
                        If MsgBox("File name has already been exist." & vbNewLine &
                                  "Do you want to replace from the existing file?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, AppMsg) = MsgBoxResult.Yes Then
                            ' If another process holds the file open, this open throws. The Catch
                            ' then reports the error before anything is deleted.
                            Dim file As New System.IO.FileStream(FilePath, System.IO.FileMode.Open)
                            file.Close()
                            System.IO.File.Delete(FilePath)
                        Else
                            ' Answering No leaves without changing the button or starting a
                            ' thread.
                            Exit Sub
                        End If
                    End If
                    ' OK is disabled before the thread starts, so a second click cannot start
                    ' another export.
                    btnOK.Enabled = False
                    IsProcess = True
                    ' Each listed report code gets its own routine. M005D012 and M005D013 map to
                    ' their _M1 variants.
                    Select Case RPT_ID
                        Case "M007D001"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D001)
                        Case "M007D002"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D002)
                        Case "M007D003"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D003)
                        Case "M007D004"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D004)
                        Case "M007D005"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D005)
                        Case "M007D006"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D006)
                        Case "M007D007"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D007)
                        Case "M007D008"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M007D008)
                        Case "M005D012"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M005D012_M1)
                        Case "M005D013"
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_M005D013_M1)
                        Case Else
                            Worker = New System.Threading.Thread(AddressOf EXP_RPT_GENERAL)
                    End Select
                    ' A background thread does not keep the process alive once the foreground
                    ' threads end.
                    Worker.IsBackground = True
                    Worker.Start()
                End If
            Catch ex As Exception
                ' Errors from the dialog, the file check, the delete or the thread start are shown
                ' through Loading_Message.
                Call CustomClass.CustomModule.Loading_Message(0, CustomClass.CustomModule.MSG_KEY.ERROR_CODE, ex.Message)
            End Try
        End With
    End Sub
End Class
