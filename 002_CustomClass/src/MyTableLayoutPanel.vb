''' <summary>
''' TableLayoutPanel that paints through a back buffer, so the POS tiles and pagers placed in it do
''' not flicker while the cells are filled or resized.
''' </summary>
Public Class MyTableLayoutPanel
    Inherits TableLayoutPanel
    Public Sub New()
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
    End Sub
End Class
