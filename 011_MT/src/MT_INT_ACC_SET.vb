' A settings dialog that reads the EXC_SD_INTEREST entry from the third table returned by a stored
' procedure and lets the user choose "Actual" or a numeric rate. The constructor fills the two
' controls, and the change handler flags unsaved edits and enables the number box only for the
' second choice. Saving writes the entry back to dorvolio_sys_config. Closing with unsaved edits
' offers to save first.
Imports CustomClass

Public Class MT_INT_ACC_SET
    Dim Edited As Boolean
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            ' Add any initialization after the InitializeComponent() call.
            Dim dsTmp As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")
            If dsTmp.Tables(2).Rows.Count > 0 Then
                dsTmp.Tables(2).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                            Select Case UCase(r.Item("var_id"))
                                                                                Case "EXC_SD_INTEREST"
                                                                                    If NullOK(r.Item("var_name")).ToUpper() = "ACTUAL" Then C_ACTUAL_1.SelectedIndex = 0 Else C_ACTUAL_1.SelectedIndex = 1 : C_ACTUAL_2.Text = ToDouble(r.Item("var_name"), 0)
                                                                            End Select
                                                                        End Sub)
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Other_Error, ex.Message)
        End Try
    End Sub
    Public Sub MyInsert_Detail()
        Try
            ' When MyPermission returns True, the save stops and DialogResult None keeps the
            ' dialog open.
            If MyPermission(FrmRep.MT_GEN_SET, Permission.edit, UCase(Me.Name)) = True Then DialogResult = DialogResult.None : Exit Sub
            ' Index 0 stores the literal "Actual"; otherwise the trimmed text is converted to a
            ' number.
            UpdateTable("dorvolio_sys_config", {"var_id", "=", "EXC_SD_INTEREST"}, {"var_name", If(C_ACTUAL_1.SelectedIndex = 0, "Actual", ToDouble(C_ACTUAL_2.Text.Trim(), 0))})

            Loading_Message(MSG_TYPE.Normal, MSG_KEY.Update)
            ' Edited is cleared only on a completed save; a refusal or exception leaves it True.
            Edited = False
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Other_Error, ex.Message)
        End Try
    End Sub
    Public Sub C_ACTUAL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_ACTUAL_1.SelectedIndexChanged, C_ACTUAL_2.TextChanged
        Edited = True

        If C_ACTUAL_1.SelectedIndex = 0 Then C_ACTUAL_2.Enabled = False Else C_ACTUAL_2.Enabled = True
    End Sub
    Public Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                ' If the save did not clear Edited, Cancel stays True and the form remains open.
                Case MsgBoxResult.Yes : B_OK.PerformClick() : e.Cancel = Edited
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub
    Sub M_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click

        If sender Is B_OK Then
            MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub
    Public Sub MT_GEN_SET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' The constructor's control changes fire the change handler, so Edited is reset after
        ' loading.
        Edited = False
    End Sub
End Class
