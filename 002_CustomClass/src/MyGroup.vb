' Draws a group tile as a Label: a thumbnail scaled into a square at the left whose side equals
' the control's height, with the caption centered in the strip to its right. The thumbnail comes
' from the Image property, or from a default PNG under the startup folder when Image is empty.
' Hover (IsEnter) and selection (IsSelected) switch the strip to POS_COLOR1 with ForeColor_Seleted
' text. Clicking marks this tile selected and then clears IsEnter and IsSelected on the other
' MyGroup tiles under the same parent, so at most one stays highlighted.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Drawing.Text

Public Class MyGroup
    Inherits Label
    Private IsEnter As Boolean = False
    ''' <summary>
    ''' Public so that a sibling's Clear_Selected can reset it; OnPaint treats it the same as hover.
    ''' </summary>
    Public IsSelected As Boolean = False
    Private _ForeColor_Seleted As Color = Color.White
    Private _Selected_BackColor As Color = Color.FromArgb(34, 43, 53)

    Private _Price As Double = 0

    Public Sub New()
        DoubleBuffered = True
        AutoSize = False
        BackColor = Color.White
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        Dim Txt_Center As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        ' The text strip starts after the Height-wide image square; a control taller than it is
        ' wide gets a 1-pixel strip instead of a negative width.
        Dim R As New Rectangle(Height, 0, If(Height > Width, 1, Width - Height), Height)
        Dim G As Bitmap = Nothing
        ' GET_IMG returns a new scaled bitmap, which is disposed after drawing; the Using block
        ' disposes the bitmap loaded from the default file.
        If Not IsNothing(Image) Then
            G = GET_IMG(Image)
        ElseIf FileExists(Application.StartupPath & "\File\IMG\SYS_MENU\ITE_GRO_DEF.PNG") Then
            Using D As Bitmap = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\ITE_GRO_DEF.PNG")
                G = GET_IMG(D)
            End Using
        End If
        If Not IsNothing(G) Then
            Dim X As Integer = (Height - G.Width) / 2
            Dim Y As Integer = (Height - G.Height) / 2
            pe.Graphics.DrawImage(G, X, Y)
            G.Dispose()
        End If
        ' The brush fills only the text strip, so the image square keeps the control's BackColor.
        Using BackBrush As New SolidBrush(If(IsEnter Or IsSelected, POS_COLOR1, Color.White))
            pe.Graphics.FillRectangle(BackBrush, R)
        End Using
        Using TxtFont As New Font("Khmer OS System", Font.Size), TxtBrush As New SolidBrush(If(IsEnter Or IsSelected, _ForeColor_Seleted, ForeColor))
            pe.Graphics.DrawString(Text, TxtFont, TxtBrush, R, Txt_Center)
        End Using
        Using BorderPen As New Pen(Color.FromArgb(30, 34, 43, 53))
            pe.Graphics.DrawRectangle(BorderPen, 0, 0, Width - 1, Height - 1)
        End Using
    End Sub

    ''' <summary>
    ''' Scales B to fit the square while keeping its aspect ratio. Example: Height 60 and a 120x80
    ''' image give W 90 after the first step, which is clamped to 60 with H 40, so the result is
    ''' 60x40 and OnPaint draws it at (0, 10).
    ''' </summary>
    Private Function GET_IMG(B As Bitmap) As Bitmap
        Try
            Dim B1 As New Bitmap(B)
            Dim W As Integer = B.Width
            Dim Per As Double = 0
            Dim H As Integer = Height
            ' Changes the width by the same percentage that the image height must change to equal
            ' Height.
            If B.Height > H Then
                Per = ((B.Height - H) * 100) / B.Height
                W = W - (W * Per / 100)
            Else
                Per = ((H - B.Height) * 100) / B.Height
                W = W + (W * Per / 100)
            End If
            ' If the width still overflows the square, it is clamped and the height shrinks by the
            ' same percentage.
            If W > Height Then
                Per = ((W - Height) * 100) / W
                W = Height
                H = H - (H * Per / 100)
            End If
            Dim B2 As New Bitmap(W, H)
            Dim g As Graphics = Graphics.FromImage(B2)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(B1, 0, 0, B2.Width, B2.Height)
            g.Dispose()
            B1.Dispose()
            Return B2
        Catch ex As Exception
            ' On any failure the caller draws no image.
            Return Nothing
        End Try
    End Function

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        IsEnter = True
        Refresh()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        IsEnter = False
        Refresh()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' The state is set and repainted before siblings are cleared, and Click is raised last, so
    ''' handlers already see this tile as the only selected one.
    ''' </summary>
    Protected Overrides Sub OnClick(e As EventArgs)
        IsSelected = True
        Refresh()
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub

    Public Sub Performclick()
        IsSelected = True
        Refresh()
        Clear_Selected()
        ' Click handlers receive Nothing instead of EventArgs.
        MyBase.OnClick(Nothing)
    End Sub

    Private Sub Clear_Selected()
        Try
            ' If the parent holds any control that is not a MyGroup, the cast fails inside ToList
            ' and the empty Catch leaves every sibling unchanged.
            Dim MyLIST = Parent.Controls.Cast(Of MyGroup)().Where(Function(r) Not r Is Me).ToList()
            MyLIST.ForEach(Sub(r)
                               r.IsEnter = False
                               r.IsSelected = False
                               r.Refresh()
                           End Sub)
        Catch ex As Exception

        End Try
    End Sub

    Property ForeColor_Seleted As Color
        Get
            Return _ForeColor_Seleted
        End Get
        Set(value As Color)
            _ForeColor_Seleted = value
        End Set
    End Property

    Property Selected_BackColor As Color
        Get
            Return _Selected_BackColor
        End Get
        Set(value As Color)
            _Selected_BackColor = value
        End Set
    End Property

    Property Price As Double
        Get
            Return _Price
        End Get
        Set(value As Double)
            _Price = value
            ' The setter repaints the tile on every assignment.
            Refresh()
        End Set
    End Property
End Class
