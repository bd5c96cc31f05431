''' <summary>
''' Copies the picture of an item group from the local staging folder (File\IMG\MT_ITE_GRO) into
''' the shared image folder PathImg, named after the group code plus the file's extension (the
''' var_img value MT_ITE_GRO saves), and its 75x75 thumbnail into PathImg\thumb.
''' </summary>
Public Class UploadImg
    Private ReadOnly Frm As MT_ITE_GRO

    ''' <summary>The shared image folder (IMG_PATH) under which PathImg lies.</summary>
    Public Property MainImgPath As String
    ''' <summary>The folder the pictures go to (IMG_PATH\MT_ITE_GRO).</summary>
    Public Property PathImg As String

    Public Sub New(ByVal Form As MT_ITE_GRO)
        Frm = Form
    End Sub

    Private Function Target(ByVal Folder As String, ByVal File As String) As String
        Return IO.Path.Combine(Folder.Replace("\"c, IO.Path.DirectorySeparatorChar), Frm.T_ID.Text.Trim & IO.Path.GetExtension(File))
    End Function

    Public Sub CopyFile(ByVal File As String)
        IO.File.Copy(File, Target(PathImg, File), True)
    End Sub

    Public Sub CopyFileThumb(ByVal File As String)
        Using Bm As New Bitmap(File), Thumb As Image = Bm.GetThumbnailImage(75, 75, Nothing, IntPtr.Zero)
            Thumb.Save(Target(PathImg & "\thumb", File), Bm.RawFormat)
        End Using
    End Sub
End Class
