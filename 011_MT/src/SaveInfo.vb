''' <summary>
''' What MT_CUS's save hands to the picture copy: the saved customer code (ProID) and the folder
''' the picture goes to (Image_Dir, IMG_PATH\MT_CUS once the save has set it).
''' </summary>
Public Class SaveInfo
    Public Property ProID As String
    Public Property Image_Dir As String

    ''' <summary>
    ''' Copies each file of the local staging folder (File\IMG\MT_CUS) to Info.Image_Dir under the
    ''' name MT_CUS saves in var_img (ProID plus the file's extension), and its 75x75 thumbnail to
    ''' Image_Dir\thumb under the same name.
    ''' </summary>
    Public Class FileMover
        Public Property Info As SaveInfo
        ''' <summary>The configured image folder (IMG_PATH) that Image_Dir lies under.</summary>
        Public Property Con_Dir As String

        Private Function Target(ByVal Folder As String, ByVal File As String) As String
            Return Local(Folder & "\" & Info.ProID & IO.Path.GetExtension(File))
        End Function

        ''' <summary>The program's "\" paths with this system's separator.</summary>
        Private Shared Function Local(ByVal Path As String) As String
            Return Path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Public Sub File_Move(ByVal File As String)
            My.Computer.FileSystem.CopyFile(Local(File), Target(Info.Image_Dir, File), True)
        End Sub

        Public Sub File_Thumb(ByVal File As String)
            Using Bm As New Bitmap(Local(File)), Thumb As Image = Bm.GetThumbnailImage(75, 75, Nothing, IntPtr.Zero)
                Thumb.Save(Target(Info.Image_Dir & "\thumb", File), Bm.RawFormat)
            End Using
        End Sub
    End Class
End Class
