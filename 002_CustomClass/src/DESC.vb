''' <summary>
''' Editor of a long description. The caller passes the current text and, on OK, copies T_DESC
''' back to its cell.
''' </summary>
Public Class DESC

    Sub New(Text As String)
        InitializeComponent()
        T_DESC.Text = Text
    End Sub

    Private Sub DESC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        T_DESC.Select(T_DESC.TextLength, 0)
    End Sub

End Class
