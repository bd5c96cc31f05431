Imports CustomClass

Public Class MT_CONFIG

    ''' <summary>
    ''' Serves both buttons. B_OK closes the dialog with OK only when the connection and the name
    ''' pass; a rejection leaves DialogResult None and the dialog open.
    ''' </summary>
    Public Sub OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click, B_TEST.Click
        ' cek connection
        If CheckConnection("server=" & T_IP.Text.Trim() & "; port=" & T_PORT.Text.Trim() & ";uid=" & T_USER.Text.Trim() & ";pwd='" & T_PWD.Text.Trim() & "';CharacterSet=utf8;CheckParameters=False;UseProcedureBodies=False;convert zero datetime=True;") = True Then
            ' Test only reports success. It has no DialogResult, so it never closes the form.
            If sender Is B_TEST Then
                MsgBox("Connection Successful.", MsgBoxStyle.Information, AppMsg)
            Else
                If T_PRO_NAME.Text.Trim() = "" Then
                    MsgBox("The name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    T_PRO_NAME.Focus()
                    ' Keeps the dialog open until a name is given.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        Else
            MsgBox("Connection Fail.", MsgBoxStyle.Exclamation, AppMsg)
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Public Sub T_PORT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_PORT.KeyPress
        IntegerInput(e, CType(sender, TextBox))
    End Sub

    Public Sub MT_CONFIG_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub

End Class
