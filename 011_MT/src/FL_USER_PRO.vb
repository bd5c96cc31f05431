' Edits one user's reminder settings and default document prefixes. The constructor fills the five
' prefix combo boxes from a stored procedure and builds data adapters over three tables with Ds.
' Form_Load then takes the user key from Params(0), and Load_Profile copies the saved rows into
' check boxes, text boxes and combo selections. Only changes made in a focused control set Edited,
' which FormClosing uses to offer a save. Saving rebuilds Ds tables 0 and 1 from the controls,
' deletes the user's old rows, inserts the new ones through Da(0) and Da(1), and reloads an open
' MYREMINDER form.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports Reminder
Public Class FL_USER_PRO
    ''' <summary>
    ''' On save, Da(0) writes Ds.Tables(0), the reminder rows, and Da(1) writes Ds.Tables(1), the
    ''' default prefix rows.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds, DTS As DataSet
    Public Property Params As List(Of Object)

    ''' <summary>
    ''' Edited is set only by handlers whose control has focus, so values assigned in code during
    ''' Load_Profile do not mark the form dirty; a successful save clears it.
    ''' </summary>
    Dim Edited, Changed As Boolean

    Sub New()
        InitializeComponent()
        Params = New List(Of Object)
        ' Prefix must run before Load_Profile: SelectedValue can only pick an item once each combo
        ' box has its data source bound.
        Call Prefix()

        Da = CustomModule.MySqlDataAdapter({"dorvolio_user_pro_rem", "dorvolio_user_pro_def_pre", "dorvolio_sys_sign"}, "FL_USER_PRO", New String() {}, Ds)
    End Sub

    Sub Prefix()
        ' One procedure call feeds all five combo boxes, each filtered by its Type; items show
        ' Format and carry Module Id as the value. CopyToDataTable throws when no row matches, so
        ' every one of the five types needs at least one row.
        Dim data As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)

        C_SYS1.DataSource = data.Rows.Cast(Of DataRow).Where(Function(r) r.Item("Type") = "AP-PY").CopyToDataTable
        C_SYS1.DisplayMember = "Format"
        C_SYS1.ValueMember = "Module Id"

        C_SYS2.DataSource = data.Rows.Cast(Of DataRow).Where(Function(r) r.Item("Type") = "AR-IN").CopyToDataTable
        C_SYS2.DisplayMember = "Format"
        C_SYS2.ValueMember = "Module Id"

        C_SYS3.DataSource = data.Rows.Cast(Of DataRow).Where(Function(r) r.Item("Type") = "AR-PY").CopyToDataTable
        C_SYS3.DisplayMember = "Format"
        C_SYS3.ValueMember = "Module Id"

        C_SYS4.DataSource = data.Rows.Cast(Of DataRow).Where(Function(r) r.Item("Type") = "GL-JE").CopyToDataTable
        C_SYS4.DisplayMember = "Format"
        C_SYS4.ValueMember = "Module Id"

        C_SYS5.DataSource = data.Rows.Cast(Of DataRow).Where(Function(r) r.Item("Type") = "MT-ITE").CopyToDataTable
        C_SYS5.DisplayMember = "Format"
        C_SYS5.ValueMember = "Module Id"

    End Sub
    ''' <summary>
    ''' Re-queries the prefix list and rebinds only the given combo box, keeping what the user had
    ''' typed.
    ''' </summary>
    Sub Prefix_Refresh(Cmb As ComboBox)
        Dim data As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' If Cmb is none of the five boxes, type stays "" and only rows whose Type equals "" are
        ' kept.
        Dim type As String = ""
        If Cmb Is C_SYS1 Then
            type = "AP-PY"
        ElseIf Cmb Is C_SYS2 Then
            type = "AR-IN"
        ElseIf Cmb Is C_SYS3 Then
            type = "AR-PY"
        ElseIf Cmb Is C_SYS4 Then
            type = "GL-JE"
        ElseIf Cmb Is C_SYS5 Then
            type = "MT-ITE"
        End If

        ' Rebinding replaces the text, so it is saved first, trimmed. For example, " INV- " is
        ' restored as "INV-" and then fully selected.
        Dim txt As String = Cmb.Text.Trim

        Cmb.DataSource = data.Rows.Cast(Of DataRow).Where(Function(r) r.Item("Type") = type).CopyToDataTable
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"

        Cmb.Text = txt
        Cmb.SelectAll()

    End Sub
    ''' <summary>
    ''' Table 0 rows hold a key from SYS1 to SYS10 (matched case-insensitively), a label, a checked
    ''' flag and a number. Only SYS1 to SYS4 and SYS10 have text boxes for the number. Table 1 rows
    ''' hold a prefix type, a label and the Module Id to select. Keys that match no Case are
    ''' ignored.
    ''' </summary>
    Sub Load_Profile(ByVal P1 As String)
        Dim data As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO", "P1", P1)

        With data
            '' SYSTEM REMINDER
            .Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                Select Case UCase(r(0))
                                                                    Case "SYS1"
                                                                        K_SYS1.Text = r(1)
                                                                        K_SYS1.Checked = r(2)
                                                                        T_SYS1.Text = r(3)
                                                                    Case "SYS2"
                                                                        K_SYS2.Text = r(1)
                                                                        K_SYS2.Checked = r(2)
                                                                        T_SYS2.Text = r(3)
                                                                    Case "SYS3"
                                                                        K_SYS3.Text = r(1)
                                                                        K_SYS3.Checked = r(2)
                                                                        T_SYS3.Text = r(3)
                                                                    Case "SYS4"
                                                                        K_SYS4.Text = r(1)
                                                                        K_SYS4.Checked = r(2)
                                                                        T_SYS4.Text = r(3)
                                                                    Case "SYS5"
                                                                        K_SYS5.Text = r(1)
                                                                        K_SYS5.Checked = r(2)
                                                                    Case "SYS6"
                                                                        K_SYS6.Text = r(1)
                                                                        K_SYS6.Checked = r(2)
                                                                    Case "SYS7"
                                                                        K_SYS7.Text = r(1)
                                                                        K_SYS7.Checked = r(2)
                                                                    Case "SYS8"
                                                                        K_SYS8.Text = r(1)
                                                                        K_SYS8.Checked = r(2)
                                                                    Case "SYS9"
                                                                        K_SYS9.Text = r(1)
                                                                        K_SYS9.Checked = r(2)
                                                                    Case "SYS10"
                                                                        K_SYS10.Text = r(1)
                                                                        K_SYS10.Checked = r(2)
                                                                        T_SYS10.Text = r(3)
                                                                End Select
                                                            End Sub)

            '' DEFAULT PREFIX
            .Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                Select Case UCase(r(0))
                                                                    Case "AP-PY"
                                                                        L_SYS1.Text = r(1)
                                                                        ' Setting SelectedValue picks the bound item whose
                                                                        ' Module Id equals r(2); it depends on the binding
                                                                        ' done in Prefix.
                                                                        C_SYS1.SelectedValue = r(2)
                                                                    Case "AR-IN"
                                                                        L_SYS2.Text = r(1)
                                                                        C_SYS2.SelectedValue = r(2)
                                                                    Case "AR-PY"
                                                                        L_SYS3.Text = r(1)
                                                                        C_SYS3.SelectedValue = r(2)
                                                                    Case "GL-JE"
                                                                        L_SYS4.Text = r(1)
                                                                        C_SYS4.SelectedValue = r(2)
                                                                    Case "MT-ITE"
                                                                        L_SYS5.Text = r(1)
                                                                        C_SYS5.SelectedValue = r(2)
                                                                End Select
                                                            End Sub)

        End With

    End Sub

    Sub Form_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            MyIcon(Me)

            ' Params(0) is the user key for both the caption and the profile query. If Params is
            ' empty, the exception is caught and shown as a message.
            L_REM.Text = "Alert Setting for User: " & Chr(34) & Params(0) & Chr(34)
            Call Load_Profile(Params(0))
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Normal, , ex.Message)
        End Try

    End Sub

    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Yes runs the save; a save that succeeds clears Edited and the close goes ahead. No
        ' closes with DialogResult OK without saving. Cancel keeps the form open.
        If Edited Then
            Dim msg As MsgBoxResult = MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)

            Select Case msg
                Case MsgBoxResult.Yes
                    ' A failed save leaves Edited set and keeps the form open with its edits.
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.No
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Case MsgBoxResult.Cancel
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Save and Close share this handler. Close only sets DialogResult to Cancel, which ends a
    ''' modal dialog.
    ''' </summary>
    Sub SAVE_Click(sender As Object, e As EventArgs) Handles M_CLOSE.Click, M_SAVE.Click
        If sender Is M_SAVE Then

            Try
                'SAVE REMINDER
                Ds.Tables(0).Rows.Clear()
                Ds.Tables(0).Rows.Add(Params(0), "SYS1", ToDouble(T_SYS1.Text.Trim), K_SYS1.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS2", ToDouble(T_SYS2.Text.Trim), K_SYS2.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS3", ToDouble(T_SYS3.Text.Trim), K_SYS3.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS4", ToDouble(T_SYS4.Text.Trim), K_SYS4.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS5", 0, K_SYS5.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS6", 0, K_SYS6.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS7", 0, K_SYS7.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS8", 0, K_SYS8.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS9", 0, K_SYS9.Checked)
                Ds.Tables(0).Rows.Add(Params(0), "SYS10", ToDouble(T_SYS10.Text.Trim), K_SYS10.Checked)

                'SAVE DEFAULT PREFIX
                Ds.Tables(1).Rows.Clear()
                ' Prefix rows are written in column order user, Module Id, type. Load_Profile
                ' reads them back as type, label, Module Id from the procedure result.
                Ds.Tables(1).Rows.Add(Params(0), NullOK(C_SYS1.SelectedValue), "AP-PY")
                Ds.Tables(1).Rows.Add(Params(0), NullOK(C_SYS2.SelectedValue), "AR-IN")
                Ds.Tables(1).Rows.Add(Params(0), NullOK(C_SYS3.SelectedValue), "AR-PY")
                Ds.Tables(1).Rows.Add(Params(0), NullOK(C_SYS4.SelectedValue), "GL-JE")
                Ds.Tables(1).Rows.Add(Params(0), NullOK(C_SYS5.SelectedValue), "MT-ITE")

                ' The user's existing rows are deleted first, because every row in Ds was just
                ' added and Update will only insert, never update.
                Call DeleteTable("dorvolio_user_pro_rem", "var_id", "=", Params(0))
                Call DeleteTable("dorvolio_user_pro_def_pre", "var_id", "=", Params(0))

                ' The command builder generates the adapter's insert command from its select
                ' command, so it must be created before Update is called.
                Dim cmd As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))

                cmd = New MySqlCommandBuilder(Da(1))
                Da(1).Update(Ds.Tables(1))

                MyLog(ModuleType.Users, ActionType.Updated, Params(0))
                Loading_Message(MSG_TYPE.Success, MSG_KEY.Updated)

                ' Clearing Edited before setting DialogResult stops FormClosing from asking again
                ' and tells its Yes branch that the save worked.
                Edited = False


                ' When GetChild returns a form, it is treated as MYREMINDER and reloaded through
                ' MyFormLoad after the new settings are saved.
                Dim parent As Form = GetChild("MYREMINDER", "MYREMINDER")
                Dim frm As MYREMINDER = Nothing

                If Not IsNothing(parent) Then
                    frm = parent
                    frm.MyFormLoad()
                End If

                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                ' On failure, Edited and DialogResult are left as they were, so the form stays
                ' open with the user's edits.
                Loading_Message(MSG_TYPE.Normal, , ex.Message)
            End Try
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' The list is reloaded each time a prefix box is pressed, so prefixes added elsewhere appear
    ''' without reopening the form.
    ''' </summary>
    Sub Prefix_MouseDown(sender As Object, e As MouseEventArgs) Handles C_SYS1.MouseDown, C_SYS2.MouseDown, C_SYS3.MouseDown, C_SYS4.MouseDown, C_SYS5.MouseDown
        Call Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub

    Sub K_SYS1_CheckedChanged(sender As Object, e As EventArgs) Handles K_SYS7.CheckedChanged, K_SYS6.CheckedChanged, K_SYS5.CheckedChanged, K_SYS4.CheckedChanged, K_SYS3.CheckedChanged, K_SYS2.CheckedChanged, K_SYS10.CheckedChanged, K_SYS1.CheckedChanged, K_SYS9.CheckedChanged, K_SYS8.CheckedChanged
        ' sender is used late-bound here; a check box changed in code while not focused leaves
        ' Edited untouched.
        If sender.Focused Then Edited = True
    End Sub
    Sub T_SYS1_TextChanged(sender As Object, e As EventArgs) Handles T_SYS1.TextChanged, T_SYS2.TextChanged, T_SYS3.TextChanged, T_SYS4.TextChanged, T_SYS10.TextChanged
        ' Only typing in a focused reminder text box counts as an edit.
        If TryCast(sender, TextBox).Focused Then Edited = True
    End Sub
    Sub C_SYS1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_SYS1.SelectedIndexChanged, C_SYS2.SelectedIndexChanged, C_SYS3.SelectedIndexChanged, C_SYS4.SelectedIndexChanged, C_SYS5.SelectedIndexChanged
        ' A selection change counts only when the combo box has focus, so the SelectedValue
        ' assignments in Load_Profile and rebinding in Prefix_Refresh are not counted.
        If TryCast(sender, ComboBox).Focused Then Edited = True
    End Sub
End Class
