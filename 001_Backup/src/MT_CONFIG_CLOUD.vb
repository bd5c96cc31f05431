' Builds a connection string from the host and port in DORVOLIO.xml in the startup folder, plus
' the typed user and password, and checks it with CheckConnection. For Test it only reports the
' result; for OK it also requires a non-blank name before setting DialogResult to OK.
Imports CustomClass.CustomModule
Public Class MT_CONFIG_CLOUD
    ''' <summary>
    ''' Handles both OK and Test. B_OK closes the dialog with OK unless a failure path below keeps
    ''' DialogResult None.
    ''' </summary>
    Public Sub OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click, B_TEST.Click
        ' Only the first Cloud element is used, and its Server and Port attributes supply the host
        ' and port.
        Dim Server As XElement = XElement.Load(IO.Path.Combine(Application.StartupPath, "DORVOLIO.xml")).<Cloud>(0)
        ' The user and password are trimmed, and the password is placed inside single quotes.
        Dim conStr = "server=" & Server.@Server & "; port=" & Server.@Port & ";uid=" & T_USER.Text.Trim & ";pwd='" & T_PWD.Text.Trim & "';" & _
                                "CharacterSet=utf8;CheckParameters=False;UseProcedureBodies=False;convert zero datetime=True;"

        If CheckConnection(conStr) Then
            If sender Is B_TEST Then
                MsgBox("Connection Successful.", MsgBoxStyle.Information, AppMsg)
            Else ' Apply
                If T_PRO_NAME.Text.Trim = "" Then
                    MsgBox("The name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    T_PRO_NAME.Focus()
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


    Public Sub T_PORT_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' The key event and its sender control are passed to IntegerInput, which handles the
        ' input.
        CustomClass.CustomModule.IntegerInput(e, sender)
    End Sub

    Public Sub MT_CONFIG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CustomClass.CustomModule.MyIcon(Me)
    End Sub
End Class
