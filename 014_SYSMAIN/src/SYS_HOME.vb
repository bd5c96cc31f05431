Imports CustomClass

Public Class SYS_HOME

    Private IS_LOAD As Boolean = False

    Public Sub SYS_HOME_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Controls.Clear()
    End Sub

    Public Sub SYS_HOME_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ControlBox = False
        MyIcon(Me)
        IS_LOAD = True
    End Sub

    Private Sub SYS_HOME_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Try
            ' Reads as (not maximized) And IS_LOAD, so size changes raised before Load never force
            ' maximize.
            If Not WindowState = FormWindowState.Maximized And IS_LOAD Then
                If Not IsDisposed Then
                    WindowState = FormWindowState.Maximized
                    ' Stays behind other forms after each re-maximize.
                    SendToBack()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
