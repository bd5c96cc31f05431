''' <summary>
''' Thumbnails of the pictures the master forms save under IMG_PATH (the "thumb" folders): MT_EMP's
''' photo, with the company watermark, and MT_ITE_MAIN's product pictures.
''' </summary>
Friend Module ImageThumbnail
    ''' <summary>Writes the picture file Source to Target as a Size x Size thumbnail with WaterMark on it.</summary>
    Public Sub ResizeImage(ByVal Source As String, ByVal Target As String, ByVal Size As Integer, ByVal WaterMark As String)
        Using Bm As New Bitmap(Local(Source))
            ResizeImage(Bm, Target, Size, WaterMark)
        End Using
    End Sub

    ''' <summary>
    ''' Writes Source to Target as a Size x Size thumbnail in the format of Target's extension. A
    ''' WaterMark picture file, when there is one, covers the lower right quarter.
    ''' </summary>
    Public Sub ResizeImage(ByVal Source As Image, ByVal Target As String, Optional ByVal Size As Integer = 75, Optional ByVal WaterMark As String = "")
        Using Thumb As New Bitmap(Source, Size, Size), G As Graphics = Graphics.FromImage(Thumb)
            If WaterMark <> "" AndAlso IO.File.Exists(Local(WaterMark)) Then
                Using W As Image = Image.FromFile(Local(WaterMark))
                    G.DrawImage(W, New Rectangle(Size \ 2, Size \ 2, Size - Size \ 2, Size - Size \ 2))
                End Using
            End If
            Thumb.Save(Local(Target), FormatOf(Target))
        End Using
    End Sub

    Private Function FormatOf(ByVal File As String) As Imaging.ImageFormat
        Select Case IO.Path.GetExtension(File).ToLower
            Case ".png" : Return Imaging.ImageFormat.Png
            Case ".gif" : Return Imaging.ImageFormat.Gif
            Case ".bmp" : Return Imaging.ImageFormat.Bmp
            Case Else : Return Imaging.ImageFormat.Jpeg
        End Select
    End Function

    ''' <summary>The program's "\" paths with this system's separator.</summary>
    Private Function Local(ByVal Path As String) As String
        Return Path.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function
End Module
