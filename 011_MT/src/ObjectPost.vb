''' <summary>
''' What MT_ITE's save hands to the picture copy: the saved item code (Log_Number) and the folder
''' the picture goes to (Log_Pah, IMG_PATH\MT_ITE once the save has set it).
''' </summary>
Public Class ObjectPost
    Public Property Log_Number As String
    Public Property Log_Pah As String

    ''' <summary>
    ''' Copies each file of the local staging folder (File\IMG\MT_ITE) to Obj.Log_Pah under the name
    ''' MT_ITE saves in var_img (Log_Number plus the file's extension), and its 75x75 thumbnail to
    ''' Log_Pah\thumb under the same name.
    ''' </summary>
    Public Class UPIMG
        Public Property Obj As ObjectPost
        ''' <summary>The configured image folder (IMG_PATH) that Log_Pah lies under.</summary>
        Public Property Path As String

        Private Function Target(ByVal Folder As String, ByVal File As String) As String
            Return Local(Folder & "\" & Obj.Log_Number & IO.Path.GetExtension(File))
        End Function

        ''' <summary>The program's "\" paths with this system's separator.</summary>
        Private Shared Function Local(ByVal Path As String) As String
            Return Path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Public Sub Copy(ByVal File As String)
            My.Computer.FileSystem.CopyFile(Local(File), Target(Obj.Log_Pah, File), True)
        End Sub

        Public Sub CopyThumb(ByVal File As String)
            Using Bm As New Bitmap(Local(File)), Thumb As Image = Bm.GetThumbnailImage(75, 75, Nothing, IntPtr.Zero)
                Thumb.Save(Target(Obj.Log_Pah & "\thumb", File), Bm.RawFormat)
            End Using
        End Sub
    End Class
End Class
