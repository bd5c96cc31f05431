Imports CustomClass.CustomModule
''' <summary>
''' Attachments of one record: the files under File\ATTACH\&lt;module&gt;\&lt;id&gt; of the program folder,
''' the folder CustomModule.MyAttachFile counts for the caller's Attachments item. Param holds the
''' module (form id) and the record id, added by the caller before ShowDialog.
''' </summary>
Public Class MT_UPLOAD
    Public Param As New List(Of Object)

    Public ReadOnly Property Folder As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "File", "ATTACH", NullOK(Param(0)), NullOK(Param(1)))
        End Get
    End Property

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        GridHeader(DGV, {"File Name", "Size (KB)", "Date Modified"}, {30, 10, 15}, Nothing, Nothing, Nothing)
        DGV.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.ReadOnly = True
    End Sub

    ''' <summary>Lists the files of the folder by name.</summary>
    Public Sub Loading()
        DGV.Rows.Clear()
        If Not IO.Directory.Exists(Folder) Then Exit Sub
        For Each Fi As IO.FileInfo In New IO.DirectoryInfo(Folder).GetFiles.OrderBy(Function(x) x.Name)
            DGV.Rows.Add(Fi.Name, Math.Ceiling(Fi.Length / 1024), Fi.LastWriteTime.ToString("dd-MMM-yyyy HH:mm"))
        Next
    End Sub

    ''' <summary>Copies the files into the folder (a file of the same name is replaced) and lists them.</summary>
    Public Sub AddFiles(ByVal Files As IEnumerable(Of String))
        IO.Directory.CreateDirectory(Folder)
        For Each File As String In Files
            IO.File.Copy(File, IO.Path.Combine(Folder, IO.Path.GetFileName(File)), True)
        Next
        Loading()
    End Sub

    Public Sub MENU_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_ADD.Click, M_OPEN.Click, M_DELETE.Click, M_CLOSE.Click
        Try
            If sender Is M_ADD Then
                With New OpenFileDialog With {.Multiselect = True, .Title = "Attach Files"}
                    If .ShowDialog = DialogResult.OK Then AddFiles(.FileNames)
                End With
            ElseIf sender Is M_OPEN Then
                ' Opened by its program: the shell on Windows, xdg-open under Mono elsewhere.
                Dim Target As String = IO.Path.Combine(Folder, NullOK(If(DGV.SelectedRows.Count > 0, DGV.SelectedRows(0).Cells(0).Value, "")))
                If Not IO.File.Exists(Target) Then Exit Sub
                If IO.Path.DirectorySeparatorChar = "\"c Then Process.Start(Target) Else Process.Start("xdg-open", """" & Target & """")
            ElseIf sender Is M_DELETE Then
                If DGV.SelectedRows.Count > 0 Then
                    Dim Name As String = NullOK(DGV.SelectedRows(0).Cells(0).Value)
                    If Loading_Message(MSG_TYPE.DEL, MSG_KEY.CONFIRM_DELETE, "attachment", Name) Then
                        IO.File.Delete(IO.Path.Combine(Folder, Name))
                        Loading()
                    End If
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Custom, ex.Message)
        End Try
    End Sub

    Sub DGV_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If e.RowIndex <> -1 Then M_OPEN.PerformClick()
    End Sub

    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    Public Sub MT_UPLOAD_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Text = "Attachments - " & NullOK(Param(1))
        Loading()
    End Sub
End Class
