''' <summary>
''' Paints a label as a menu button. With an Image, the image is centred above a bottom text band
''' two text lines high; without one, the text is centred in the whole display area. Hovering
''' switches to BACK_COLOR2/TEXT_COLOR2, and leaving restores BACK_COLOR1/TEXT_COLOR1 unless the
''' item is both selected and IsRemember. A click or Performclick selects the item, applies the
''' second colours and resets every sibling menu to its first colours before Click is raised.
''' </summary>
Public Class MyMenu
    Inherits Label
    Private IsEnter As Boolean = False
    Private IsSelect As Boolean = False
    Public IsRemember As Boolean = False
    Public Sub New()
        Me.DoubleBuffered = True
        Me.AutoSize = False
    End Sub
    Protected Overrides Sub OnPaint(pe As System.Windows.Forms.PaintEventArgs)
        Dim S As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        ' The band is two measured text heights tall: with Height 100 and a text height of 20, it
        ' spans y 60 to 100.
        Dim R As New Rectangle(0, Height - TextRenderer.MeasureText(Me.Text, Me.Font).Height * 2, Width, TextRenderer.MeasureText(Me.Text, Me.Font).Height * 2)
        If IsNothing(Me.Image) Then
            R = Me.DisplayRectangle
        Else
            ' Centres the image above the band. With Width 100, Height 100, a 48x48 image and a 40
            ' px band, X = 26 and Y = (100 - 40 - 48) / 2 = 6. Negative results are clamped to 0,
            ' so an oversized image starts at the top-left.
            Dim X As Integer = (Width - Image.Width) / 2, Y As Integer = (Height - TextRenderer.MeasureText(Me.Text, Me.Font).Height * 2 - Image.Height) / 2
            If X < 0 Then X = 0
            If Y < 0 Then Y = 0
            pe.Graphics.DrawImage(Me.Image, X, Y)
        End If

        pe.Graphics.DrawString(Text, Font, New SolidBrush(ForeColor), R, S)
    End Sub
    Protected Overrides Sub OnMouseEnter(e As System.EventArgs)
        IsEnter = True
        ' Changing BackColor and ForeColor repaints the label, and OnPaint builds its text brush
        ' from ForeColor, so no explicit Refresh is needed.
        BackColor = _BACK_COLOR2
        ForeColor = _TEXT_COLOR2
        MyBase.OnMouseEnter(e)
    End Sub
    Private Sub Clear_Selected()
        Try
            ' ToList runs the cast over all siblings before ForEach, so if any sibling is not a
            ' MyMenu, no sibling is reset and the exception is swallowed. Assigning Nothing to the
            ' Boolean flags sets them to False.
            Me.Parent.Controls.Cast(Of MyMenu).Where(Function(r) r IsNot Me).ToList.ForEach(Sub(r)
                                                                                                r.IsSelect = Nothing
                                                                                                r.IsEnter = Nothing
                                                                                                r.BackColor = r._BACK_COLOR1
                                                                                                r.ForeColor = r._TEXT_COLOR1
                                                                                            End Sub)
        Catch ex As Exception
        End Try
    End Sub
    Protected Overrides Sub OnMouseLeave(e As System.EventArgs)
        IsEnter = False
        ' Resets unless both IsSelect and IsRemember are true; a selected item with IsRemember
        ' false still loses its highlight when the pointer leaves.
        If Not IsSelect Or Not IsRemember Then
            BackColor = _BACK_COLOR1
            ForeColor = _TEXT_COLOR1
        End If
        MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnClick(e As System.EventArgs)
        IsSelect = True
        IsEnter = True
        BackColor = BACK_COLOR2
        ForeColor = TEXT_COLOR2
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    ''' <summary>
    ''' Repeats OnClick's steps for calls from code, and handlers receive Nothing as the event args.
    ''' </summary>
    Public Sub Performclick()
        IsSelect = True
        IsEnter = True
        BackColor = BACK_COLOR2
        ForeColor = TEXT_COLOR2
        Clear_Selected()
        MyBase.OnClick(Nothing)
    End Sub
    Private _TEXT_COLOR1 As Color = Color.White
    Public Property TEXT_COLOR1() As Color
        Get
            Return _TEXT_COLOR1
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR1 = value
            ' The first colours are the resting state, so setting one also applies it now; the
            ' second colours only show on the next hover or click.
            ForeColor = _TEXT_COLOR1
        End Set
    End Property
    Private _TEXT_COLOR2 As Color = Color.White
    Public Property TEXT_COLOR2() As Color
        Get
            Return _TEXT_COLOR2
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR2 = value
        End Set
    End Property
    Private _BACK_COLOR1 As Color = Color.FromArgb(34, 43, 53)
    Public Property BACK_COLOR1() As Color
        Get
            Return _BACK_COLOR1
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR1 = value
            BackColor = _BACK_COLOR1
        End Set
    End Property
    Private _BACK_COLOR2 As Color = Color.FromArgb(34, 43, 53)
    Public Property BACK_COLOR2() As Color
        Get
            Return _BACK_COLOR2
        End Get
        Set(ByVal value As Color)
            _BACK_COLOR2 = value
        End Set
    End Property
    Public Overrides Property Cursor As Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal value As Cursor)
            ' Whatever cursor is assigned, Cursors.Hand is stored instead.
            MyBase.Cursor = Cursors.Hand
        End Set
    End Property
End Class
