' Adds a company or renames an existing one. In add mode, after a duplicate-name check, it imports
' the lab_dorvolio.sql script beside the executable into a database named from the current
' timestamp. The import runs on a BackgroundWorker, while a 50 ms timer copies byte counts from
' the import progress event into the progress bar. The company row is inserted only once the
' worker has finished. In edit mode there is no import: a single update changes the name, modify
' date and inactive flag.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports CustomClass

Public Class MT_COM_ADD
    ''' <summary>
    ''' Chooses which branch OK_Click takes.
    ''' </summary>
    Enum Mode
        ADD = 0
        EDIT = 1
    End Enum
    Public Property Action As Mode
    ''' <summary>
    ''' var_id of the company being edited. It is the update key and is excluded from the
    ''' duplicate-name check.
    ''' </summary>
    Public Property EditDatabase As String
    ''' <summary>
    ''' Set in the ADD branch, then read by MyDoWork as the import target and by
    ''' MyRunWorkerCompleted as the new row's var_id.
    ''' </summary>
    Public Property NewDatabase As String

    Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_OK.Click
        If T_NAME.Text.Trim = "" Then
            MsgBox("The name cannot be blank. Please specify a name.", vbExclamation + vbOKOnly, AppMsg)
            T_NAME.Focus()
            ' Setting DialogResult to None keeps the dialog open so the user can correct the name.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        Select Case Action
            Case Mode.ADD
                Const Table As String = "dorvolio_sys_com"
                Const GetField As String = "var_id"
                Dim Where() As Object = {"var_name", "=", T_NAME.Text.Trim}
                Dim Compare As String() = {"company name", T_NAME.Text.Trim}

                If Exist(Table, GetField, Where, Compare, False) Then
                    MsgBox("There is already a company with this name.", vbExclamation + vbOKOnly, AppMsg)
                    T_NAME.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                Else
                    ' Ignores repeated clicks while an import is running, so a second import
                    ' cannot start.
                    If Bw.IsBusy Then
                        Me.DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                    ' The database name is the current local time to the second, with a 24-hour
                    ' clock ("HH"), and the same value becomes the company's var_id.
                    NewDatabase = Now.ToString("yyyy_MM_dd_HH_mm_ss")

                    ' The connection opens on the UI thread and stays open through the import.
                    ' MyCloseConnection closes it after the worker finishes or fails.
                    Con = New MySqlConnection(CompanyConString())
                    Cmd = New MySqlCommand
                    Cmd.Connection = Con

                    Con.Open()

                    ' The timer starts before the worker so progress is shown from the first
                    ' report. Its 50 ms tick matches the report interval set next.
                    T1.Start()
                    Mb.ImportInfo.IntervalForProgressReport = 50
                    Mb.Command = Cmd
                    Bw.RunWorkerAsync()
                End If
            Case Mode.EDIT
                Const Table As String = "dorvolio_sys_com"
                Const GetField As String = "var_id"
                ' Adding var_id <> EditDatabase stops the edited company's own row from counting
                ' as a duplicate name.
                Dim Where() As Object = {"var_id", "<>", EditDatabase, "AND", "var_name", "=", T_NAME.Text.Trim}
                Dim Compare As String() = {"company name", T_NAME.Text.Trim}

                If Exist(Table, GetField, Where, Compare, False) Then
                    MsgBox("There is already a company with this name.", vbExclamation + vbOKOnly, AppMsg)
                    T_NAME.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                Else
                    ' The bar is simply shown full, because an edit is one update with no byte
                    ' progress.
                    TP2_PRO1.Maximum = 100
                    TP2_PRO1.Value = 100
                    UpdateTable("dorvolio_sys_com", {"var_id", "=", EditDatabase},
                                "var_name", T_NAME.Text.Trim,
                                "dat_modify", Now,
                                "tin_inactive", If(K_INA.Checked, 1, 0))

                    MsgBox("The company was successfully saved.", vbInformation + vbOKOnly, AppMsg)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
        End Select
    End Sub

    ' Form Code Here ↓ ↓ ↓ 
    ' ---------------------------------------------------------------------
    Dim CurBytes As Integer = 0
    ''' <summary>
    ''' The import progress event writes CurBytes and TotalBytes, and each MyTimer tick reads them.
    ''' </summary>
    Dim TotalBytes As Integer = 0
    Dim T1 As Timer
    Dim Bw As BackgroundWorker
    Dim Con As MySqlConnection
    Dim Cmd As MySqlCommand
    Dim Mb As MySqlBackup


    Sub New()
        InitializeComponent()

        Dim Mb As New MySqlBackup
        ' Handlers are attached once per form instance, so each dialog owns its own worker, timer
        ' and backup object.
        AddHandler Mb.ImportProgressChanged, AddressOf MyImportProgressChanged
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

    ''' <summary>
    ''' Only stores the counts. MyTimer moves them onto the progress bar controls.
    ''' </summary>
    Sub MyImportProgressChanged(ByVal sender As System.Object, ByVal e As ImportProgressArgs)
        CurBytes = e.CurrentBytes
        TotalBytes = e.TotalBytes
    End Sub

    Sub MyTimer(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Value advances only while CurBytes is below the total. With a total of 1000 and CurBytes
        ' at 1000, Value keeps its last figure until MyRunWorkerCompleted fills the bar.
        TP2_PRO1.Maximum = TotalBytes
        If CurBytes < TP2_PRO1.Maximum Then
            TP2_PRO1.Value = CurBytes
        End If

        TP2_L1.Text = "Processed Bytes : " & TP2_PRO1.Value & " of " & TP2_PRO1.Maximum
    End Sub

    Sub MyDoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Mb.ImportInfo.TargetDatabase = NewDatabase
            Mb.ImportInfo.DatabaseDefaultCharSet = "utf8"
            ' With IgnoreSqlError on, the import continues past failing statements. Errors are
            ' then judged through Mb.LastError in MyRunWorkerCompleted.
            Mb.ImportInfo.IgnoreSqlError = True

            Mb.ImportFromFile(Application.StartupPath & "\lab_dorvolio.sql")
        Catch ex As Exception
            MyCloseConnection()
            ' Setting e.Cancel makes e.Cancelled true in MyRunWorkerCompleted, which then skips
            ' the insert.
            e.Cancel = True
            MsgBox(ex.Message, vbOKOnly + vbCritical, AppMsg)
        End Try
    End Sub

    Sub MyRunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        MyCloseConnection()

        ' The company row is inserted only when the import was neither cancelled nor left an
        ' error.
        If Not e.Cancelled AndAlso IsNothing(Mb.LastError) Then
            TP2_PRO1.Value = TP2_PRO1.Maximum
            Me.Refresh()

            Dim DT As DataTable = GetTable("dorvolio_sys_com", "var_id", Nothing, Nothing, Nothing, Nothing)

            ' int_line is the existing row count plus one: with 3 companies, the new one gets 4.
            InsertTable("dorvolio_sys_com",
                        "var_id", NewDatabase,
                        "var_name", T_NAME.Text.Trim,
                        "dat_create", Now,
                        "int_line", DT.Rows.Count + 1,
                        "tin_inactive", If(K_INA.Checked, 1, 0))

            MsgBox("The new company was successfully created.", vbInformation + vbOKOnly, AppMsg)
        ElseIf Not IsNothing(Mb.LastError) Then
            MsgBox("Create New Company with error(s)." & vbCrLf & vbCrLf & Mb.LastError.ToString, vbOKOnly + vbCritical, AppMsg)
        End If

        ' The dialog closes with OK after success, after an import error and after a cancellation
        ' alike.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        T1.Stop()
    End Sub

    Sub MyCloseConnection()
        ' The null checks let this run whether or not an ADD ever opened a connection.
        If Not IsNothing(Con) Then
            Con.Close()
            Con.Dispose()
        End If
        If Not IsNothing(Cmd) Then
            Cmd.Dispose()
        End If
    End Sub
    ' ---------------------------------------------------------------------

    Sub MT_COM_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

End Class
