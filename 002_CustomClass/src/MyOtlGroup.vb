' Draws a clickable group tile built on Label, and lets only one tile in a parent be selected at a
' time. OnPaint draws the tile in three parts: the assigned Image stretched over the left area (or
' a default icon read from disk if there is none), the text centred in a rectangle starting 50
' pixels in, and a faint border. The mouse and click overrides set IsEnter, IsSelected and
' BackColor and then repaint. The text colour is decided from those flags at paint time.
Imports CustomClass.CustomModule

Public Class MyOtlGroup
    Inherits Label
    Dim IsEnter As Boolean = False
    Public IsSelected As Boolean = False

#Region "PROPERTY"
    Dim _ForeColor_Seleted As System.Drawing.Color = Color.White
    Property ForeColor_Seleted As System.Drawing.Color
        Get
            Return _ForeColor_Seleted
        End Get
        Set(value As System.Drawing.Color)
            _ForeColor_Seleted = value
        End Set
    End Property

    Dim _Selected_BackColor As System.Drawing.Color = Color.FromArgb(34, 43, 53)
    Property Selected_BackColor As System.Drawing.Color
        Get
            Return _Selected_BackColor
        End Get
        Set(value As System.Drawing.Color)
            _Selected_BackColor = value
        End Set
    End Property

    Dim _Price As Double = 0
    Property Price As Double
        Get
            Return _Price
        End Get
        Set(value As Double)
            _Price = value
            Refresh()
        End Set
    End Property
#End Region

    Sub New()
        Me.DoubleBuffered = True
        Me.AutoSize = False
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        Dim myS As New StringFormat()
        myS.Alignment = StringAlignment.Center
        myS.LineAlignment = StringAlignment.Center

        ' Both rectangles depend on Width. For Width 200, the image fills x 0 to 150 and the text
        ' box spans x 50 to 200, so the two overlap.
        Dim rect As New Rectangle(50, 1, Width - 50, Height - 1)
        Dim rect_img As New Rectangle(0, 1, Width - 50, Height)

        If Not IsNothing(Image) Then

            ' GET_IMG returns a bitmap already sized to rect_img. The TextureBrush starts tiling
            ' at the origin, so the image appears exactly once. Both objects are disposed after
            ' each paint.
            Dim BUFFER_IMG As Bitmap = GET_IMG()
            Dim TXBRUSH As New TextureBrush(BUFFER_IMG)

            pe.Graphics.FillRectangle(TXBRUSH, rect_img)
            TXBRUSH.Dispose()
            BUFFER_IMG.Dispose()
        Else

            If FileExists(Application.StartupPath() & "\File\IMG\SYS_MENU\OTL_GRO_DEF.PNG") Then
                Dim GROUP_IMG As Bitmap = CustomModule.SafeImageFromFile(Application.StartupPath() & "\File\IMG\SYS_MENU\OTL_GRO_DEF.PNG")
                ' Centres the icon vertically. For example, Height 40 and an icon 24 high give 20
                ' − 12 = 8.
                Dim p_y As Integer = Height / 2 - GROUP_IMG.Height / 2
                pe.Graphics.DrawImage(GROUP_IMG, 10, p_y)
                GROUP_IMG.Dispose()
            End If
        End If
        ' The text uses the selected colour while the mouse is over the tile or while it is
        ' selected, and ForeColor otherwise.
        Using TXT_FONT As New Font("Khmer OS System", 12), TXT_BRUSH As New System.Drawing.SolidBrush(If(IsEnter Or IsSelected, _ForeColor_Seleted, Me.ForeColor)), BORDER_PEN As New Pen(Color.FromArgb(30, 34, 43, 53))
            pe.Graphics.DrawString(Text, TXT_FONT, TXT_BRUSH, rect, myS)
            pe.Graphics.DrawRectangle(BORDER_PEN, 0, 0, Width - 1, Height - 1)
        End Using

    End Sub

    Private Function GET_IMG() As Bitmap
        ' Works on a copy, so disposing it below leaves the Image property intact.
        Dim IMG As New Bitmap(Image)
        Dim WIDTH_IMG As Integer = Width - 50
        ' Bitmap rejects a width of zero or less. A tile 40 wide would give −10, so the width is
        ' clamped to 1.
        If WIDTH_IMG <= 0 Then WIDTH_IMG = 1
        Dim BUFFER As New Bitmap(WIDTH_IMG, Height)
        Dim GR As Graphics = Graphics.FromImage(BUFFER)
        GR.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        GR.DrawImage(IMG, 0, 0, BUFFER.Width, BUFFER.Height)
        GR.Dispose()
        IMG.Dispose()
        Return BUFFER
    End Function


#Region "MOUSE_EVENT"
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        IsEnter = True
        BackColor = CustomModule.POS_COLOR1
        Refresh()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        ' A selected tile keeps its highlight after the mouse leaves.
        If Not IsSelected Then BackColor = Color.White
        IsEnter = False
        Refresh()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        BackColor = CustomModule.POS_COLOR1
        IsSelected = True
        Refresh()
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub

    ''' <summary>
    ''' Mirrors OnClick, but Click handlers receive Nothing as their EventArgs.
    ''' </summary>
    Sub Performclick()
        BackColor = CustomModule.POS_COLOR1
        IsSelected = True
        Refresh()
        Clear_Selected()
        MyBase.OnClick(Nothing)
    End Sub

    Private Sub Clear_Selected()
        Try
            ' Cast throws if any sibling is not a MyOtlGroup, and so does a missing Parent. In
            ' either case the empty Catch leaves every other tile unchanged.
            Dim CTR_LIST = Parent.Controls.Cast(Of MyOtlGroup)().Where(Function(i) i IsNot Me).ToList()
            CTR_LIST.ForEach(Sub(r)
                                 r.IsEnter = False
                                 r.IsSelected = False
                                 r.BackColor = Color.White
                                 r.Refresh()
                             End Sub)
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
