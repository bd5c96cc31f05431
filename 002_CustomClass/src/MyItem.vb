' Draws an item card as a Label: an image centered above a two-line name band at the bottom, an
' optional price badge at the top-right, and a border that thickens on hover. The textSize field
' links the steps. OnPaint measures the name before calling GET_IMG, which uses that height to
' size the image area. The field is then overwritten with the badge size. The badge shows the
' lowest and highest "dou_price" from DT_PRICE, either as a range or as a single price when they
' are equal.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Drawing.Text

Public Class MyItem
    Inherits Label

    Private IsEnter As Boolean = False
    Public No_Disc As Boolean = False
    Public Is_VAT As Boolean = False
    Public Is_SCT As Boolean = False
    Public Is_SVC As Boolean = False

    ''' <summary>
    ''' Always measured in OnPaint before GET_IMG reads it, so it never holds the badge size from
    ''' the previous paint at that point.
    ''' </summary>
    Private textSize As Size
    Public DT_PRICE As DataTable
    Private _ForeColor_Seleted As Color = Color.White
    Private _Selected_BackColor As Color = Color.FromArgb(34, 43, 53)

    Public Sub New()
        DoubleBuffered = True
        AutoSize = False
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        Dim Txt_Center As New StringFormat With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Near
        }

        Dim R1 As New Rectangle(1, 1, Width - 2, Height - 40)
        Dim F As System.Drawing.Font = New System.Drawing.Font("Khmer OS System", 10.0!)
        textSize = TextRenderer.MeasureText(Text, F)
        ' The name band is two text lines tall and anchored 2 pixels above the bottom edge.
        Dim R As New Rectangle(0, Height - (textSize.Height * 2) - 2, Width, (textSize.Height * 2) - 2)

        Dim Txt_Center2 As New StringFormat With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center
        }
        Using TB As New SolidBrush(ForeColor)
            pe.Graphics.DrawString(Text, F, TB, R, Txt_Center2)
        End Using
        F.Dispose()

        Dim G As Bitmap = Nothing
        ' An explicit Image wins; otherwise the default PNG is loaded and disposed after scaling.
        If Not IsNothing(Image) Then
            G = GET_IMG(Image)
        ElseIf FileExists(Application.StartupPath & "\File\IMG\SYS_MENU\ITE_DEF.PNG") Then
            Using D As Bitmap = SafeImageFromFile(Application.StartupPath & "\File\IMG\SYS_MENU\ITE_DEF.PNG")
                G = GET_IMG(D)
            End Using
        End If
        If Not IsNothing(G) Then
            Dim X As Integer = (Width - G.Width) / 2
            ' Centers the image vertically in the area above the name band.
            Dim Y As Integer = (Height - (textSize.Height * 2) - G.Height) / 2
            pe.Graphics.DrawImage(G, X, Y)
            G.Dispose()
        End If
        If Not IsNothing(DT_PRICE) Then
            Dim MinPrice = (From DATA As DataRow In DT_PRICE.Rows Select ToDouble(DATA.Item("dou_price"), POS_DEC_PRICE)).Min
            Dim MaxPrice = (From DATA As DataRow In DT_PRICE.Rows Select ToDouble(DATA.Item("dou_price"), POS_DEC_PRICE)).Max
            ' Equal minimum and maximum collapse to a single formatted price; otherwise the text
            ' reads as "min -> max" with the currency symbol on each side.
            Dim PRICE_STR As String = If(MinPrice <> MaxPrice, POS_CUR_SYM & " " & ToDoubleFormat(MinPrice, POS_DEC_PRICE) & " -> " & POS_CUR_SYM & " " & ToDoubleFormat(MaxPrice, POS_DEC_PRICE), POS_CUR_SYM & " " & ToDoubleFormat(MinPrice, POS_DEC_PRICE))
            textSize = TextRenderer.MeasureText(PRICE_STR, Font)
            ' The badge hugs the top-right corner, 1 pixel in, sized to the measured price text
            ' plus 2 pixels of height.
            Dim R_P As New Rectangle(Width - textSize.Width - 1, 1, textSize.Width, textSize.Height + 2)
            Using PB As New SolidBrush(POS_COLOR1), WB As New SolidBrush(Color.White)
                pe.Graphics.FillRectangle(PB, R_P)
                pe.Graphics.DrawString(PRICE_STR, Font, WB, R_P, Txt_Center)
            End Using
        End If

        ' Hover draws a 2-pixel POS_COLOR1 frame inset by 1; otherwise a 1-pixel POS_COLOR3
        ' outline traces the edge.
        If IsEnter Then
            Using P As New Pen(POS_COLOR1, 2)
                pe.Graphics.DrawRectangle(P, 1, 1, Width - 2, Height - 2)
            End Using
        Else
            Using P As New Pen(POS_COLOR3, 1)
                pe.Graphics.DrawRectangle(P, 0, 0, Width - 1, Height - 1)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Fits B into Width by Height minus the name band, keeping its aspect ratio. Example: a
    ''' 150x180 card, text height 20 and a 200x100 image give H 140, W grows 40% to 280, is clamped
    ''' to 150, and H shrinks to 75. The 150x75 result is drawn at (0, 32).
    ''' </summary>
    Private Function GET_IMG(B As Bitmap) As Bitmap
        Try
            Dim B1 As New Bitmap(B)
            Dim W As Integer = B.Width
            Dim Per As Double = 0
            Dim H As Integer = Height - (textSize.Height * 2)
            If B.Height > H Then
                Per = ((B.Height - H) * 100) / B.Height
                W = W - (W * Per / 100)
            Else
                ' A short image grows by the percentage needed to reach H, and its width grows by
                ' the same percentage.
                Per = ((H - B.Height) * 100) / B.Height
                W = W + (W * Per / 100)
            End If
            If W > Width Then
                Per = ((W - Width) * 100) / W
                W = Width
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
            Return Nothing
        End Try
    End Function

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        IsEnter = True
        Refresh()
    End Sub

    ''' <summary>
    ''' Repaints and runs Clear_Selected before raising Click, so handlers run after sibling hover
    ''' states are updated.
    ''' </summary>
    Protected Overrides Sub OnClick(e As EventArgs)
        Refresh()
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub

    Private Sub Clear_Selected()
        Try
            Dim SelectedItem As Object = Parent.Controls.Cast(Of Object).Where(Function(r) If(TypeOf r Is MyItem, r.IsSelected, False) And Not r Is Me And TypeOf r Is MyItem).FirstOrDefault()
            If Not IsNothing(SelectedItem) Then
                TryCast(SelectedItem, MyItem).IsEnter = False
                TryCast(SelectedItem, MyItem).Refresh()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        IsEnter = False
        Refresh()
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
End Class
