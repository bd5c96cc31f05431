Imports System.Drawing.Drawing2D

''' <summary>
''' Flat button with rounded corners, filled with BackColor1, or BackColor_Selected while the mouse
''' is over it. A click, or Alt with the letter after "&amp;" in Text_Button, raises Click_Menu.
''' </summary>
Public Class MyButton_Text
    Inherits Control
    Public Event Click_Menu(sender As Object, e As EventArgs)
    Private IsEnter As Boolean = False

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        pe.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using P As GraphicsPath = Round_Path(New Rectangle(0, 0, Width - 1, Height - 1), _Curvature), B As New SolidBrush(If(IsEnter, _BackColor_Selected, _BackColor1))
            pe.Graphics.FillPath(B, P)
        End Using
        ' Font_Button is Nothing in the designers, and then the control's Font is used.
        TextRenderer.DrawText(pe.Graphics, _Text_Button, If(_Font_Button, Font), ClientRectangle, _Font_Color, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or If(ShowKeyboardCues, TextFormatFlags.Default, TextFormatFlags.HidePrefix))
        MyBase.OnPaint(pe)
    End Sub

    ''' <summary>
    ''' Rectangle with corners of radius R (at most half the shorter side); R 0 gives square corners.
    ''' </summary>
    Private Function Round_Path(Rec As Rectangle, R As Integer) As GraphicsPath
        Dim P As New GraphicsPath
        Dim D As Integer = Math.Min(R * 2, Math.Min(Rec.Width, Rec.Height))
        If D <= 0 Then
            P.AddRectangle(Rec)
            Return P
        End If
        P.AddArc(Rec.X, Rec.Y, D, D, 180, 90)
        P.AddArc(Rec.Right - D, Rec.Y, D, D, 270, 90)
        P.AddArc(Rec.Right - D, Rec.Bottom - D, D, D, 0, 90)
        P.AddArc(Rec.X, Rec.Bottom - D, D, D, 90, 90)
        P.CloseFigure()
        Return P
    End Function

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        IsEnter = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        IsEnter = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        RaiseEvent Click_Menu(Me, e)
    End Sub

    Protected Overrides Function ProcessMnemonic(charCode As Char) As Boolean
        If Enabled AndAlso Visible AndAlso IsMnemonic(charCode, _Text_Button) Then
            OnClick(EventArgs.Empty)
            Return True
        End If
        Return MyBase.ProcessMnemonic(charCode)
    End Function

#Region "PROPERTY"
    Private _Text_Button As String = ""
    Public Property Text_Button As String
        Get
            Return _Text_Button
        End Get
        Set(value As String)
            _Text_Button = value
            Invalidate()
        End Set
    End Property

    Private _Font_Button As Font
    Public Property Font_Button As Font
        Get
            Return _Font_Button
        End Get
        Set(value As Font)
            _Font_Button = value
            Invalidate()
        End Set
    End Property

    Private _Font_Color As Color = Color.White
    Public Property Font_Color As Color
        Get
            Return _Font_Color
        End Get
        Set(value As Color)
            _Font_Color = value
            Invalidate()
        End Set
    End Property

    Private _BackColor1 As Color = Color.FromArgb(34, 43, 53)
    Public Property BackColor1 As Color
        Get
            Return _BackColor1
        End Get
        Set(value As Color)
            _BackColor1 = value
            Invalidate()
        End Set
    End Property

    Private _BackColor_Selected As Color = Color.FromArgb(34, 43, 53)
    Public Property BackColor_Selected As Color
        Get
            Return _BackColor_Selected
        End Get
        Set(value As Color)
            _BackColor_Selected = value
            Invalidate()
        End Set
    End Property

    Private _Curvature As Integer = 0
    Public Property Curvature As Integer
        Get
            Return _Curvature
        End Get
        Set(value As Integer)
            _Curvature = value
            Invalidate()
        End Set
    End Property
#End Region
End Class
