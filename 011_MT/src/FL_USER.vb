Imports CustomClass.CustomModule
''' <summary>
''' Adds, edits or copies one user of the user list (dorvolio_user) with the roles and printing
''' templates the user has. The password is kept as MyEnc("[" &amp; user id &amp; "]" &amp; password), the
''' form FL_CHA_PWD checks it in. A save closes the dialog with OK.
''' </summary>
Public Class FL_USER
    Enum Mode
        ADD
        EDIT
        DUP
    End Enum

    ''' <summary>Set by the caller before showing the form. Left unset it is Mode.ADD.</summary>
    Property Action As Mode

    ''' <summary>Roles (int_id, var_name) and templates behind the two check lists, row for item.</summary>
    Private DT_ROLE, DT_PRI As DataTable

    Public Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        ' An edited user shows its own roles and templates, a copy those of the user copied
        ' (T_ID.Tag), a new one none.
        Dim Source As String = If(Action = Mode.EDIT, T_ID.Text.Trim, If(Action = Mode.DUP, NullOK(T_ID.Tag), ""))
        ' The list passes the stored password decoded, "[user]" and all: the boxes show the password.
        For Each Box As TextBox In {T_PWD, T_PWD_CON} : Box.Text = Box.Text.Replace("[" & Source & "]", "") : Next
        DT_ROLE = GetTable("dorvolio_sys_role", "int_id, COALESCE(var_name, '')", "var_name", {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT_PRI = GetTable("dorvolio_sys_pro_pri", "int_id, COALESCE(var_name, '')", "var_name", {"tin_inactive", "=", 0}, Nothing, Nothing)
        Dim Roles = GetTable("dorvolio_user_role", "int_id", Nothing, {"var_id", "=", Source}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) ToInt(r(0))).ToList
        Dim Pris = GetTable("dorvolio_user_pro_pri_link", "int_id", Nothing, {"var_id", "=", Source}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) ToInt(r(0))).ToList
        For Each r As DataRow In DT_ROLE.Rows : CL_ROLE.Items.Add(r(1), Roles.Contains(ToInt(r(0)))) : Next
        For Each r As DataRow In DT_PRI.Rows : CL_PRI.Items.Add(r(1), Pris.Contains(ToInt(r(0)))) : Next
    End Sub

    Public Sub SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_CLOSE Then
            DialogResult = DialogResult.Cancel
            Close()
            Exit Sub
        End If
        Try
            Dim ID As String = T_ID.Text.Trim
            If ID = "" Then
                Loading_Message(MSG_TYPE.WAR, MSG_KEY.Please_Insert_Field_Format, "User ID")
                T_ID.Focus() : Exit Sub
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.WAR, MSG_KEY.Please_Insert_Field_Format, "User Name")
                T_NAME.Focus() : Exit Sub
            End If
            If T_PWD.Text.Trim <> T_PWD_CON.Text.Trim Then
                MsgBox("The password you entered does not match the confirmation. Please re-enter the password.", MsgBoxStyle.Exclamation, AppMsg)
                ClearCtrl(New Control() {T_PWD, T_PWD_CON}, True)
                T_PWD.Focus() : Exit Sub
            End If
            Dim Pwd As String = New CustomClass.DORVOLIOSecurity().MyEnc("[" & ID & "]" & T_PWD.Text.Trim)
            If Action = Mode.EDIT Then
                UpdateTable("dorvolio_user", {"var_id", "=", ID}, "var_name", T_NAME.Text.Trim, "var_pwd", Pwd, "tin_inactive", If(K_INA.Checked, 1, 0))
            Else
                ' A new or copied user needs an id no other user has.
                If Exist("dorvolio_user", "var_id", {"var_id", "=", ID}, {"user", ID}, True) Then T_ID.Focus() : Exit Sub
                InsertTable("dorvolio_user", "var_id", ID, "var_name", T_NAME.Text.Trim, "var_pwd", Pwd, "tin_inactive", If(K_INA.Checked, 1, 0))
            End If
            ' The roles and templates are rewritten from the check lists, unless they are locked
            ' (the Administrator).
            If GB3.Enabled Then
                DeleteTable("dorvolio_user_role", {"var_id", "=", ID})
                DeleteTable("dorvolio_user_pro_pri_link", {"var_id", "=", ID})
                For Each i As Integer In CL_ROLE.CheckedIndices : InsertTable("dorvolio_user_role", "var_id", ID, "int_id", DT_ROLE(i)(0)) : Next
                For Each i As Integer In CL_PRI.CheckedIndices : InsertTable("dorvolio_user_pro_pri_link", "var_id", ID, "int_id", DT_PRI(i)(0)) : Next
            End If
            MyLog(ModuleType.FL_USER, If(Action = Mode.EDIT, ActionType.EDIT, ActionType.ADD), ID)
            Loading_Message(MSG_TYPE.Transaction, If(Action = Mode.EDIT, MSG_KEY.Edit, MSG_KEY.Add), "user", ID)
            DialogResult = DialogResult.OK
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Custom, MSG_KEY.Custom, ex.Message)
        End Try
    End Sub
End Class
