' Loads and saves date-exclusion settings: whether Saturdays, Sundays and holidays are excluded,
' plus a type chosen in a combo box. The constructor reads the third table returned by a load
' procedure and maps its rows onto the controls. The OK button sends the control values back as
' parameters P9 to P12. The Edited flag ties saving to closing: a successful save clears it, and
' the closing handler prompts only while it is set.
Imports MySql.Data.MySqlClient
Imports CustomClass
Public Class MT_DATE_SET
    Public Enum CTRL_KEYPRESS
        T_ACC
    End Enum
    Dim CTRL As CTRL_KEYPRESS
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim Edited As Boolean
    Public Sub New()
        InitializeComponent()
        Try
            ' The three table names and the three filter clauses are given as parallel arrays and
            ' line up by position.
            Da = CustomModule.MySqlDataAdapter(New String() {"dorvolio_mt_acc_set", "dorvolio_sys_add_cost", "dorvolio_sys_pro_hie"}, "MT_GEN_SET", New String() {"var_type = @var_type AND var_groupid = 'NA' AND var_subgroupid = 'NA'", "var_id = @var_id", "int_id = @int_id"}, Ds)

            With GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")
                If .Tables(2).Rows.Count > 0 Then
                    .Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(
                    Sub(r)
                        ' The match on var_id is upper-cased, so it ignores case; var_name carries
                        ' the stored setting for each key.
                        Select Case UCase(r.Item("var_id"))
                            Case "EXC_SATURDAY" : K_SAT.Checked = ToBoolean(r.Item("var_name"))
                            Case "EXC_SUNDAY" : K_SUN.Checked = ToBoolean(r.Item("var_name"))
                            Case "EXC_HOLIDAY" : K_HOL.Checked = ToBoolean(r.Item("var_name"))
                            Case "EXC_SD_TYPE" : C_TYPE.SelectedIndex = ToDouble(r.Item("var_name"), 0)
                        End Select
                    End Sub)
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical_Information, MSG_KEY.MsgBox, ex.Message)
        End Try
    End Sub

    Public Sub MyInsert_Detail()
        Try
            ' When MyPermission returns True, the save is abandoned and DialogResult is reset so
            ' the dialog stays open.
            If MyPermission(FrmRep.MT, Permission.Edit, UCase(Me.Name)) Then Me.DialogResult = DialogResult.None : Exit Sub
            ' Checkbox states go out as the strings TRUE or FALSE. An empty selection
            ' (SelectedIndex -1) is sent as index 2.
            ExecuteProcedue("DORVOLIO_PRO_EXE_CONFIG_LS", "P9", IIf(K_SAT.Checked = True, "TRUE", "FALSE"),
                            "P10", IIf(K_SUN.Checked = True, "TRUE", "FALSE"),
                            "P11", IIf(K_HOL.Checked = True, "TRUE", "FALSE"),
                            "P12", IIf(C_TYPE.SelectedIndex = -1, 2, C_TYPE.SelectedIndex))
            Loading_Message(MSG_TYPE.Data_Information, MSG_KEY.Data_Saved)
            Edited = False
        Catch ex As Exception
            ' A failed save leaves Edited set, so the closing prompt's Yes path still cancels the
            ' close.
            Me.DialogResult = DialogResult.None
            Loading_Message(MSG_TYPE.Critical_Information, MSG_KEY.MsgBox, ex.Message)
        End Try
    End Sub
    Public Sub Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Edited Then
            ' Yes saves through the OK button handler (the form stays open when that save fails),
            ' Cancel keeps the form open, and No closes without saving.
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes : Me.B_OK.PerformClick() : If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub
    Public Sub M_SAVE_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If sender Is Me.B_OK Then
            MyInsert_Detail()
        Else : Me.Close()
        End If
    End Sub
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    Public Sub MT_GEN_SET_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub

End Class
