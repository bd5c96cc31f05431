Imports CustomClass.CustomModule

Public Class MT_ITE_MAIN_RANGE
    Sub New()

        ' Required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Param = New List(Of String)
    End Sub

    Sub Form_Load(sender As System.Object, e As System.EventArgs) _
        Handles MyBase.Load
        Me.Top = 0

        MyIcon(Me)
    End Sub

    Sub OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        ' For example, a minimum of 10 and a maximum of 5 is rejected, while 5 and 5 is accepted.
        If ToDouble(T_MIN.Text.Trim, _Param(0)) > ToDouble(T_MAX.Text.Trim, _Param(0)) Then
            MsgBox("Minimum Delivery must be equal to or smaller than Maximum Delivery.", MsgBoxStyle.Exclamation, AppMsg)
            ' None keeps the dialog open for correction.
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Public Property Param() As List(Of String)

    Sub T_PRICE_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) _
        Handles T_MIN.KeyPress, T_MAX.KeyPress

        DoubleInput(e, sender)
    End Sub

End Class
