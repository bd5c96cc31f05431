' Draws a Windows Forms label as a menu row. When the row is hovered or selected it shows a red
' bar, the IMG2 icon and white text. Otherwise it shows text in POS_COLOR2 and the IMG1 icon.
' Separator lines are drawn, and a bold count appears at the right when REM_COUNT is above zero.
' Mouse enter and leave flip a private hover flag and repaint at once. A click marks this row
' selected, then clears and repaints one sibling MyLabel that is still selected, so clicks keep a
' single row highlighted.
Imports System.Drawing.Drawing2D
Public Class MyLabel
    Inherits System.Windows.Forms.Label
    ''' <summary>
    ''' True from mouse enter until mouse leave, or until a sibling's click clears it; together with
    ''' IsSelected it chooses the highlighted look in OnPaint.
    ''' </summary>
    Private IsEnter As Boolean = False
    Public IsSelected As Boolean = False
    Public IMG1, IMG2 As Bitmap
    ''' <summary>
    ''' The row fills its container's cell with zero margin and padding, and double buffering keeps
    ''' the frequent Refresh calls on hover from flickering.
    ''' </summary>
    Public Sub New()
        Me.DoubleBuffered = True
        Me.Dock = DockStyle.Fill
        Me.Margin = New Padding()
        Me.Padding = New Padding()
    End Sub
    Protected Overrides Sub OnPaint(pe As System.Windows.Forms.PaintEventArgs)
        If IsEnter Or IsSelected Then
            Using RB As New SolidBrush(Color.FromArgb(222, 37, 37))
                ' The bar starts at (20, 8) and is 30 px high, the same box the 30x30 icon is
                ' drawn into, so the icon sits on the bar's left end.
                pe.Graphics.FillRectangle(RB, 20, 8, Width - 20, 30)
            End Using
        End If
        Dim S As New StringFormat() With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center}
        ' The first 70 px are left for the icon; the text is left-aligned in this rectangle and
        ' the count is right-aligned in the same one.
        Dim r As New Rectangle(70, 0, Width - 70, Height)

        Using TB As New SolidBrush(If(IsEnter Or IsSelected, Color.White, POS_COLOR2))
            pe.Graphics.DrawString(Me.Text, Font, TB, r, S)
        End Using
        Dim IMG As Bitmap = If(IsEnter Or IsSelected, IMG2, IMG1)
        If Not IsNothing(IMG) Then
            ' GET_IMG builds a new 30x30 bitmap on every paint, so it is disposed right after
            ' drawing.
            Using SIMG As Bitmap = GET_IMG(IMG)
                pe.Graphics.DrawImage(SIMG, 20, 8)
            End Using
        End If
        Dim Pen As New Pen(Color.FromArgb(180, 222, 222, 222), 2)
        ' Only the parent's first child draws a top line, while every row draws a bottom line, so
        ' stacked rows show one separator between neighbours.
        If Parent.Controls.IndexOf(Me) = 0 Then pe.Graphics.DrawLine(Pen, 0, 1, Width, 1)
        pe.Graphics.DrawLine(Pen, 0, Height - 2, Width, Height - 2)
        Pen.Dispose()
        ' N0 groups digits by the current culture, e.g. 1234 shows as 1,234.
        If _REM_COUNT > 0 Then
            Dim S1 As New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            Using F As New Font(Font.FontFamily, Font.Size + 2, FontStyle.Bold), SB As New SolidBrush(If(IsEnter Or IsSelected, Color.White, Color.FromArgb(222, 37, 37)))
                pe.Graphics.DrawString(_REM_COUNT.ToString("N0"), F, SB, r, S1)
            End Using
        End If
    End Sub
    Private Function GET_IMG(ByVal B As Bitmap) As Bitmap
        ' Copies the source, then scales the copy into a new 30x30 bitmap, drawing it one pixel
        ' wider and taller so it reaches the last column and row; the caller must dispose the
        ' result.
        Dim B2 As Bitmap = New Bitmap(B), B3 As New Bitmap(30, 30), G As Graphics = Graphics.FromImage(B3)
        G.DrawImage(B2, 0, 0, B3.Width + 1, B3.Height + 1)
        G.Dispose()
        B2.Dispose()
        Return B3
    End Function
    Protected Overrides Sub OnMouseEnter(e As System.EventArgs)
        MyBase.OnMouseEnter(e)
        IsEnter = True
        Me.Refresh()
    End Sub
    Protected Overrides Sub OnClick(e As System.EventArgs)
        ' The selection is set before others are cleared, and Click is raised last, so handlers
        ' see this row selected and the previous one cleared.
        IsSelected = True
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Private Sub Clear_Selected()
        Try
            ' Picks the first sibling MyLabel other than this one whose IsSelected is true;
            ' non-MyLabel siblings are filtered out, and any exception is swallowed.
            Dim ctr = Me.Parent.Controls.Cast(Of Object).Where(Function(r) (If(TypeOf r Is MyLabel, r.IsSelected, False)) And Not r Is Me And TypeOf r Is MyLabel).FirstOrDefault
            If Not IsNothing(ctr) Then
                CType(ctr, MyLabel).IsSelected = False
                CType(ctr, MyLabel).IsEnter = False
                CType(ctr, MyLabel).Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Protected Overrides Sub OnMouseLeave(e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        IsEnter = False
        Me.Refresh()
    End Sub
    Private _ForeColor_Seleted As Color = Color.White
    Public Property ForeColor_Seleted() As Color
        Get
            Return _ForeColor_Seleted
        End Get
        Set(ByVal value As Color)
            _ForeColor_Seleted = value
        End Set
    End Property
    Private _Selected_BackColor As Color = Color.FromArgb(34, 43, 53)
    Public Property Selected_BackColor() As Color
        Get
            Return _Selected_BackColor
        End Get
        Set(ByVal value As Color)
            _Selected_BackColor = value
        End Set
    End Property
    Private _REM_COUNT As Integer = 0
    ''' <summary>
    ''' Exposed as String but stored as Integer, so a set converts the value (e.g. "12" becomes 12)
    ''' and repaints to show the new count.
    ''' </summary>
    Public Property REM_COUNT() As String
        Get
            Return _REM_COUNT
        End Get
        Set(ByVal value As String)
            _REM_COUNT = value
            Me.Refresh()
        End Set
    End Property
End Class
