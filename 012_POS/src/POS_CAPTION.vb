''' <summary>
''' Picture buttons of the POS dialogs (OK, Cancel, the close cross) and image buttons whose art is
''' not shipped: a blank one shows its caption on a frame instead, so it can be seen and clicked.
''' </summary>
Friend Module POS_CAPTION

    Friend Sub CaptionIfBlank(ByVal Box As PictureBox, ByVal Caption As String)
        If Box.Image IsNot Nothing Then Exit Sub
        Box.BorderStyle = BorderStyle.FixedSingle
        AddHandler Box.Paint, Sub(s, e) TextRenderer.DrawText(e.Graphics, Caption, Box.Font, Box.ClientRectangle, Box.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    ''' <summary>A flat button without its art and text shows Caption in a frame.</summary>
    Friend Sub CaptionIfBlank(ByVal Button As Button, ByVal Caption As String)
        If Button.Image IsNot Nothing OrElse Button.Text <> "" Then Exit Sub
        Button.Text = Caption
        Button.FlatAppearance.BorderSize = 1
        Button.FlatAppearance.BorderColor = SystemColors.ControlDark
    End Sub

End Module
