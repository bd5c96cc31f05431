' Edits a message text in a dialog; callers fill Params (index 0 compared with int_id, index 1 the
' starting text) before showing it, and OK closes only when Exist reports no match.
Imports CustomClass
Public Class MT_MSG
    Public Sub DESC_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        T_DESC.Text = NullOK(Params(1))
        T_DESC.Select(T_DESC.TextLength, 0)
    End Sub
    Public Sub btnOK_Click(sender As Object, e As EventArgs) Handles B_OK.Click, B_C.Click
        If sender Is B_OK Then
            ' The int_id condition leaves out the edited row itself, so saving unchanged text is
            ' not rejected.
            If Exist("dorvolio_mt_msg", "int_id", New Object() {"var_desc", "=", T_DESC.Text.Trim, "AND", "int_id", "<>", Params(0)}, New String() {"customer message", T_DESC.Text.Trim}, True) Then
                T_DESC.Focus()
                Exit Sub
            End If
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Public Property Params As Generic.List(Of Object)

    Sub New()
        InitializeComponent()
        Params = New Generic.List(Of Object)
    End Sub

End Class
