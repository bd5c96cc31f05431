''' <summary>
''' POS unit tile: the item name at the top, the unit id large in the middle and the price at the
''' bottom. Like MyMenu it shows the COLOR1 pair and switches to the COLOR2 pair under the mouse.
''' </summary>
Public Class MyUom
    Inherits Label
    Public ItemID As String = ""
    Public ItemName As String = ""
    Public UomId As String = ""
    Public Price As Double = 0

    Public Sub New()
        Me.DoubleBuffered = True
        Me.AutoSize = False
        Me.Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        Dim S As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        Dim H As Integer = TextRenderer.MeasureText("A", Font).Height
        Using B As New SolidBrush(ForeColor), F As New Font(Font.FontFamily, Font.Size * 1.5!, FontStyle.Bold)
            ' Name band and price band are one text line each; the unit id takes the rest.
            pe.Graphics.DrawString(ItemName, Font, B, New Rectangle(0, 0, Width, H + 4), S)
            pe.Graphics.DrawString(UomId, F, B, New Rectangle(0, H + 4, Width, Height - (H + 4) * 2), S)
            pe.Graphics.DrawString(POS_CUR_SYM & " " & ToDoubleFormat(Price, POS_DEC_PRICE), Font, B, New Rectangle(0, Height - H - 4, Width, H + 4), S)
        End Using
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        BackColor = _BACK_COLOR2
        ForeColor = _TEXT_COLOR2
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        BackColor = _BACK_COLOR1
        ForeColor = _TEXT_COLOR1
        MyBase.OnMouseLeave(e)
    End Sub

    Private _TEXT_COLOR1 As Color = Color.White
    Public Property TEXT_COLOR1() As Color
        Get
            Return _TEXT_COLOR1
        End Get
        Set(ByVal value As Color)
            _TEXT_COLOR1 = value
            ' As in MyMenu, COLOR1 values apply at once and COLOR2 values on the next hover.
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
End Class
