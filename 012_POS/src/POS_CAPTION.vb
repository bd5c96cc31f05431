''' <summary>
''' Picture buttons of the POS dialogs (OK, Cancel, the close cross) whose art is not shipped: a
''' blank picture shows its caption on a frame instead, so the button can be seen and clicked.
''' </summary>
Friend Module POS_CAPTION

    Friend Sub CaptionIfBlank(ByVal Box As PictureBox, ByVal Caption As String)
        If Box.Image IsNot Nothing Then Exit Sub
        Box.BorderStyle = BorderStyle.FixedSingle
        AddHandler Box.Paint, Sub(s, e) TextRenderer.DrawText(e.Graphics, Caption, Box.Font, Box.ClientRectangle, Box.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

End Module
