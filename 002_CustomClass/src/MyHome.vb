''' <summary>
''' Draws a home-menu tile: a 70x70 icon centered at the top with the caption below it. Hovering
''' swaps IMG1 for IMG2 and the text color for POS_COLOR1. Entering one tile also clears the hover
''' state of the other MyHome tiles under the same parent, so only one looks hovered.
''' </summary>
Public Class MyHome
    Inherits Label

    Private IsEnter As Boolean = False
    ''' <summary>
    ''' IMG1 is drawn normally and IMG2 while hovered. OnPaint works on a resized copy, so these
    ''' bitmaps are left untouched.
    ''' </summary>
    Public IMG1, IMG2 As Bitmap

    Public Sub New()
        DoubleBuffered = True
        AllowDrop = True
        Cursor = Cursors.Hand
        BorderStyle = BorderStyle.None
        AutoSize = False
        BackColor = Color.Transparent
        Font = New System.Drawing.Font("Segoe UI", 9)
        ForeColor = POS_COLOR2
        Padding = New Padding(0)
        Margin = New Padding(0)
        ImageAlign = ContentAlignment.TopCenter
        Size = New Size(100, 130)
        TextAlign = ContentAlignment.BottomCenter
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        Dim G As Bitmap = If(IsEnter, IMG2, IMG1)
        If Not IsNothing(G) Then G = GET_IMG(G)
        ' X is the icon's side, 70 with or without an icon, so the text rectangle always starts at
        ' y 80.
        Dim X As Integer = If(IsNothing(G), 70, G.Width)
        Dim R As New Rectangle(0, X + 10, Width, Height - X - 10)
        Dim Txt_Center As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Near}
        Using Br As New SolidBrush(If(IsEnter, POS_COLOR1, POS_COLOR2))
            pe.Graphics.DrawString(Text, Font, Br, R, Txt_Center)
        End Using
        If Not IsNothing(G) Then
            ' Centers the icon horizontally; with the default width of 100 it starts at x 15.
            Dim Start As Integer = (Width - X) / 2
            pe.Graphics.DrawImage(G, Start, 0)
            G.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Stretches any image to exactly 70x70 without keeping its aspect ratio. Unlike the other
    ''' tiles, this has no Try, so an error reaches OnPaint.
    ''' </summary>
    Private Function GET_IMG(b As Bitmap) As Bitmap
        Dim B1 As New Bitmap(b)
        Dim B2 As New Bitmap(70, 70)
        Using g As Graphics = Graphics.FromImage(B2)
            g.DrawImage(B1, 0, 0, B2.Width, B2.Height)
        End Using
        B1.Dispose()
        Return B2
    End Function

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        IsEnter = True
        Refresh()
        Clear_Selected()
    End Sub

    Private Sub Clear_Selected()
        Try
            ' A non-MyHome control in the parent makes the cast throw, and the Catch then leaves
            ' the other tiles as they are.
            Dim MyLIST = Parent.Controls.Cast(Of MyHome)().Where(Function(r) Not r Is Me).ToList()
            MyLIST.ForEach(Sub(r)
                               r.IsEnter = False
                               r.Refresh()
                           End Sub)
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        IsEnter = False
        Refresh()
    End Sub
End Class
