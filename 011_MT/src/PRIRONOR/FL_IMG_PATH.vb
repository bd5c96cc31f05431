' Lets the user view and change the image storage directory kept as the IMG_PATH row of the
' dorvolio_sys_config table. The constructor loads the stored path into T_PATH, and typing in the
' box or picking a folder with the browse button sets the Edited flag. B_OK saves through
' MyInsert_Detail, which writes only a directory that exists and clears Edited on success. On
' closing with unsaved edits, the user is asked whether to save, discard or stay.
Imports MT
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab

Imports CustomClass.CustomModule


Namespace Global.PRIRONOR
Public Class FL_IMG_PATH

    Dim Edited As Boolean = False


    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Try
            ' COALESCE turns a null var_name into an empty string, and only the first returned row
            ' is used.
            Dim MyTable As DataTable = GetTable("dorvolio_sys_config T1", _
                                                "COALESCE(T1.var_name,'') AS var_name", _
                                                Nothing, {"T1.var_id", "=", "IMG_PATH"}, Nothing, Nothing)
            'If there's any data
            If (MyTable.Rows.Count > 0) Then _
                Me.T_PATH.Text = MyTable.Rows(0)(0)

        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, 9, ex.Message)
        End Try

    End Sub

    Sub MyInsert_Detail()

        Try
            'If Not Insert Permission OR Not Update Permission 
            If MyPermission(FrmRep.Form, Permission.Update, UCase(Me.Name)) Then
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If

            'If DirectoryPath exists
            If DirectoryExists(Me.T_PATH.Text.Trim) Then
                ' Writes the trimmed path into the same IMG_PATH row that the constructor read.
                UpdateTable("dorvolio_sys_config", _
                    {"var_id", "=", "IMG_PATH"},
                    {"var_name", Me.T_PATH.Text.Trim})

                Loading_Message(MSG_TYPE.MSG_INFO, MSG_KEY.UPDATE_SUCCESS)
                ' Clearing the flag here tells Form_FormClosing that the save succeeded.
                Edited = False

            Else
                MsgBox("Directory not found.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppMsg)
                DialogResult = Windows.Forms.DialogResult.None
                Me.T_PATH.Focus()
                Me.T_PATH.Select(Me.T_PATH.TextLength, Me.T_PATH.TextLength)

            End If


        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, 9, ex.Message)

        End Try

    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Edited Then

            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    Me.B_OK.PerformClick()
                    ' Edited is still True if the save failed (missing directory, permission or
                    ' exception), so the close is cancelled.
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select

        End If

    End Sub


    Sub B_PATH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_PATH.Click

        If sender Is Me.B_PATH Then
            Dim MyFolderDialog As New FolderBrowserDialog

            With MyFolderDialog
                .Description = "Select the directory where your future image store."

                If DirectoryExists(Me.T_PATH.Text.Trim) Then _
                    .SelectedPath = Me.T_PATH.Text.Trim

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Choosing the folder that is already shown does not count as an edit.
                    If Me.T_PATH.Text <> .SelectedPath Then Edited = True
                    Me.T_PATH.Text = .SelectedPath
                End If
            End With

        End If

    End Sub

    Sub T_PATH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_PATH.TextChanged

        ' Only changes made while the box has focus count, so the path set in the constructor does
        ' not mark the form as edited.
        If sender.Focused = True Then Edited = True

    End Sub


    Sub M_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_OK.Click, B_CANCEL.Click
        If sender Is Me.B_OK Then
            MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub

    Sub MT_GEN_SET_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)

    End Sub

End Class
End Namespace
