''' <summary>
''' Dark see-through cover of the screen that the sale window shows behind a POS dialog: Show
''' before the dialog's ShowDialog, Close after it.
''' </summary>
Public Class POS_BLUR
    Private Sub POS_BLUR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim W As Form = Form.ActiveForm
        Me.Bounds = If(IsNothing(W), Screen.PrimaryScreen.Bounds, Screen.FromControl(W).Bounds)
    End Sub
End Class
