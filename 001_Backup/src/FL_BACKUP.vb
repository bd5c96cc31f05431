Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports CustomClass

''' <summary>
''' File > Backup and Restore: dumps the company database (Custom_Database) to a .sql file and runs
''' such a file back into it, through MySqlBackup as MT_COM_ADD does.
''' </summary>
Public Class FL_BACKUP
    Enum Mode
        BACKUP = 0
        RESTORE = 1
    End Enum
    Public Property Action As Mode
    Public Property FilePath As String

    Sub BACKUP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_BACKUP.Click
        Using SFD As New SaveFileDialog
            SFD.Filter = "SQL Files (*.sql)|*.sql"
            SFD.FileName = Custom_Database & "_" & Now.ToString("yyyy_MM_dd_HH_mm_ss") & ".sql"
            If SFD.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            FilePath = SFD.FileName
        End Using
        Action = Mode.BACKUP
        MyStart()
    End Sub

    Sub RESTORE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_RESTORE.Click
        Using OFD As New OpenFileDialog
            OFD.Filter = "SQL Files (*.sql)|*.sql"
            If OFD.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            FilePath = OFD.FileName
        End Using
        If MsgBox("The data of company database " & Custom_Database & " will be replaced by the backup." & vbCrLf & vbCrLf & "Do you want to continue?", vbQuestion + vbYesNo, AppMsg) <> MsgBoxResult.Yes Then Exit Sub
        Action = Mode.RESTORE
        MyStart()
    End Sub

    ' Form Code Here ↓ ↓ ↓ 
    ' ---------------------------------------------------------------------
    Dim CurBytes As Integer = 0
    Dim TotalBytes As Integer = 0
    Dim T1 As Timer
    Dim Bw As BackgroundWorker
    Dim Mb As MySqlBackup


    Sub New()
        InitializeComponent()

        Dim Mb As New MySqlBackup
        AddHandler Mb.ImportProgressChanged, AddressOf MyImportProgressChanged
        AddHandler Mb.ExportProgressChanged, AddressOf MyExportProgressChanged
        Me.Mb = Mb

        Dim T1 As New Timer
        T1.Interval = 50
        AddHandler T1.Tick, AddressOf MyTimer
        Me.T1 = T1

        Dim Bw As New BackgroundWorker
        AddHandler Bw.DoWork, AddressOf MyDoWork
        AddHandler Bw.RunWorkerCompleted, AddressOf MyRunWorkerCompleted
        Me.Bw = Bw
    End Sub

    Sub MyStart()
        EnableCtrl(False, B_BACKUP, B_RESTORE, B_CLOSE)
        CurBytes = 0
        TotalBytes = 0
        TP2_PRO1.Value = 0
        T1.Start()
        Bw.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Raised on the worker, so they only store the counts; the timer copies them to the controls.
    ''' A restore counts bytes of the file, a backup rows of all tables.
    ''' </summary>
    Sub MyImportProgressChanged(ByVal sender As System.Object, ByVal e As ImportProgressArgs)
        CurBytes = e.CurrentBytes
        TotalBytes = e.TotalBytes
    End Sub

    Sub MyExportProgressChanged(ByVal sender As System.Object, ByVal e As ExportProgressArgs)
        CurBytes = e.CurrentRowIndexInAllTables
        TotalBytes = e.TotalRowsInAllTables
    End Sub

    Sub MyTimer(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TP2_PRO1.Maximum = TotalBytes
        If CurBytes < TP2_PRO1.Maximum Then
            TP2_PRO1.Value = CurBytes
        End If

        TP2_L1.Text = If(Action = Mode.BACKUP, "Processed Rows : ", "Processed Bytes : ") & TP2_PRO1.Value & " of " & TP2_PRO1.Maximum
    End Sub

    Sub MyDoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        If Action = Mode.BACKUP Then
            MyBackup(FilePath)
        Else
            MyRestore(FilePath)
        End If
    End Sub

    ''' <summary>Dumps the company database, its tables, rows and routines, to FileName.</summary>
    Public Sub MyBackup(ByVal FileName As String)
        Using Con As New MySqlConnection(CompanyConString()), Cmd As New MySqlCommand
            Cmd.Connection = Con
            Con.Open()
            Mb.ExportInfo.IntervalForProgressReport = 50
            Mb.Command = Cmd
            Mb.ExportToFile(FileName)
        End Using
    End Sub

    ''' <summary>Runs the dump FileName into the company database; a statement that fails stops it.</summary>
    Public Sub MyRestore(ByVal FileName As String)
        Using Con As New MySqlConnection(CompanyConString()), Cmd As New MySqlCommand
            Cmd.Connection = Con
            Con.Open()
            Mb.ImportInfo.IntervalForProgressReport = 50
            Mb.ImportInfo.IgnoreSqlError = False
            Mb.Command = Cmd
            Mb.ImportFromFile(FileName)
        End Using
    End Sub

    Sub MyRunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        T1.Stop()
        EnableCtrl(True, B_BACKUP, B_RESTORE, B_CLOSE)
        Dim Err As Exception = If(e.Error, Mb.LastError)

        If IsNothing(Err) Then
            TP2_PRO1.Value = TP2_PRO1.Maximum
            Me.Refresh()
            If Action = Mode.BACKUP Then
                MsgBox("The backup was successfully saved to " & FilePath & ".", vbInformation + vbOKOnly, AppMsg)
            Else
                MsgBox("The company database was successfully restored.", vbInformation + vbOKOnly, AppMsg)
            End If
        Else
            MsgBox(If(Action = Mode.BACKUP, "Backup", "Restore") & " with error(s)." & vbCrLf & vbCrLf & Err.Message, vbOKOnly + vbCritical, AppMsg)
        End If
    End Sub
    ' ---------------------------------------------------------------------

    Sub FL_BACKUP_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        T_DB.Text = Custom_Database
    End Sub

    Sub FL_BACKUP_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A backup or restore still running keeps the form open.
        e.Cancel = Bw.IsBusy
    End Sub

End Class
