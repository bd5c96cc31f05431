Imports MT
Imports System.Windows.Forms
Imports CustomClass

Namespace Global.PRIRONOR
''' <summary>
''' Lets the signed-in user change their own password. Pressing OK reads the stored password for
''' UID, decrypts it, strips the "[UID]" tag and compares it with the trimmed old entry. If that
''' matches and the new and confirmation entries agree, it saves the new password encrypted and
''' writes a log entry. Every failure path sets DialogResult to None so the dialog stays open for
''' another try.
''' </summary>
Public Class FL_CHA_PWD
    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Top = 0
        T_USER.Text = UID
    End Sub

    Public Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        If (MyPermission(FrmRep.FL_CHA_PWD, Permission.V_PRIVILEGE, UCase(Me.Name))) Then
            ' When MyPermission returns True, nothing is read or saved.
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        Dim DT As DataTable = GetTable("dorvolio_user T1", "T1.var_pwd", Nothing, {"T1.var_id", "=", UID}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            Dim MyEnc As New CustomClass.DORVOLIOSecurity
            ' All comparisons use trimmed text, so leading or trailing spaces typed around a
            ' password are ignored.
            If MyEnc.MyDec(DT(0).Item(0)).Replace("[" & UID & "]", "") = T_PWD_OLD.Text.Trim Then
                If T_PWD_NEW.Text.Trim <> T_PWD_CON.Text.Trim Then
                    MsgBox("The new password you entered does not match the confirmation. Please re-enter your new password.", MsgBoxStyle.Exclamation, AppMsg)
                    ClearCtrl(New Control() {T_PWD_NEW, T_PWD_CON}, True)
                    DialogResult = Windows.Forms.DialogResult.None
                Else
                    UpdateTable("dorvolio_user", {"var_id", "=", UID}, {"var_pwd", MyEnc.MyEnc("[" & UID & "]" & T_PWD_NEW.Text.Trim)})
                    MyLog(ModuleType.CHANGE_PWD, ActionType.EDIT, UID)
                    MsgBox("Your password was successfully changed.", MsgBoxStyle.Information, AppMsg)
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            Else
                T_PWD_OLD.Focus()
                MsgBox("Invalid Old Password.", MsgBoxStyle.Exclamation, AppMsg)
                DialogResult = Windows.Forms.DialogResult.None
            End If
        Else
            T_USER.Focus()
            MsgBox("Invalid User ID.", MsgBoxStyle.Exclamation, AppMsg)
            DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub
End Class
End Namespace
