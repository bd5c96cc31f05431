''' <summary>
''' Add-on tile: the add-on's name over its price. The border thickens in POS_COLOR1 while the
''' pointer is over it, as on MyItem.
''' </summary>
Public Class MyAddOn
    Inherits Label
    Private IsEnter As Boolean = False
    Public ItemName As String = ""
    Public UOM As String = ""
    Public Price As Double = 0
    Public No_Disc As Boolean = False
    Public Is_VAT As Boolean = False
    Public Is_SCT As Boolean = False
    Public Is_SVC As Boolean = False

    Public Sub New()
        DoubleBuffered = True
        AutoSize = False
        BackColor = Color.White
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        Dim S As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        pe.Graphics.DrawString(ItemName & vbNewLine & POS_CUR_SYM & " " & ToDoubleFormat(Price, POS_DEC_PRICE), New Font("Khmer OS System", 10), New SolidBrush(ForeColor), ClientRectangle, S)
        If IsEnter Then
            pe.Graphics.DrawRectangle(New Pen(POS_COLOR1, 2), 1, 1, Width - 2, Height - 2)
        Else
            pe.Graphics.DrawRectangle(New Pen(POS_COLOR3, 1), 0, 0, Width - 1, Height - 1)
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        IsEnter = True
        Refresh()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        IsEnter = False
        Refresh()
    End Sub
End Class
