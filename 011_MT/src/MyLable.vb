''' <summary>
''' One picked option value of MT_ITE_MAIN, shown in its option group's flow panel as a label with
''' a close mark. Tag holds the value id, MyKey the option group (the picking combo's Tag).
''' Clicking the close mark takes the label out of its panel and raises MyLabelClosed, after which
''' MT_ITE_MAIN builds its products again.
''' </summary>
Public Class MyLable
    Inherits Label

    Private Const CloseWidth As Integer = 16

    Public Property MyKey As Object

    Public Event MyLabelClosed(sender As Object, e As EventArgs)

    Public Sub New()
        AutoSize = True
        BorderStyle = BorderStyle.FixedSingle
        Padding = New Padding(2, 2, CloseWidth, 2)
        Margin = New Padding(2)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        TextRenderer.DrawText(e.Graphics, "x", Font, New Rectangle(Width - CloseWidth, 0, CloseWidth, Height), ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.X >= Width - CloseWidth Then CloseLabel()
    End Sub

    ''' <summary>Removes the label from its panel and tells the form.</summary>
    Private Sub CloseLabel()
        If Parent IsNot Nothing Then Parent.Controls.Remove(Me)
        RaiseEvent MyLabelClosed(Me, EventArgs.Empty)
        Dispose()
    End Sub
End Class
