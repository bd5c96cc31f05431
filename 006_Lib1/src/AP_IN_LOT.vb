' Dialog for entering a lot number: on save it rejects a blank value or one already in the lot
' table and keeps the form open; otherwise it sets an OK result for the caller.
Imports CustomClass.CustomModule

Public Class AP_IN_LOT

    Public Sub AP_IN_LOT_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)

        'VAR INI
        Me.Top = 0
    End Sub


    ''' <summary>
    ''' One handler serves both items, and the sender decides whether to validate or just close.
    ''' </summary>
    Public Sub M_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            If T_ID.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.ERR2, MSG_KEY.DataIsInvalid)
                T_ID.Focus()
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If

            ' A Tag of 0 marks a new lot; otherwise the Tag holds this lot's id, which is excluded
            ' so a record does not clash with itself.
            If T_ID.Tag = 0 Then
                If Exist("dorvolio_sys_lot", "var_name", {"var_name", "=", T_ID.Text.Trim}, {"lot number", T_ID.Text.Trim}, True) Then 'ada ga sama VARnya
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
            Else
                If Exist("dorvolio_sys_lot", "var_name", {"var_name", "=", T_ID.Text.Trim, "AND", "int_lotid", "<>", T_ID.Tag}, {"lot number", T_ID.Text.Trim}, False) Then 'ada ga sama VARnya
                    MsgBox("The lot number: '" + T_ID.Text.Trim + "' is already exist.", MsgBoxStyle.Exclamation, AppMsg)
                    T_ID.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
            End If

            ' Reached only after both checks pass.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else

            Me.Close()
        End If
    End Sub


End Class
