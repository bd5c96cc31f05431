' Supplies the inventory production form's actions for deleting, previewing, copying, posting,
' reposting, reversing a posting and opening the linked journal entry. The changing actions share
' one order of steps: a permission check that ends the action when it returns True, a status check
' on the dorvolio_ic_ip row keyed by T_ID, a lock-period check, a confirmation prompt, the
' database change, a log entry and a message. Each of them then stores the record's position from
' INDEX_NUM in ARR_INDEX(FrmRep.IC_IP) before clicking B_N, so the form is shown again on that
' record. The copy actions instead set that slot to -1 and reset T_ID and M_SAVE.Tag.
Imports System.data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CustomClass
Imports Rep1

Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

#Region "DELETE"
    ''' <summary>
    ''' Marks the record Deleted rather than removing its row, and only when its status is still
    ''' Open.
    ''' </summary>
    Public Sub Click_Delete()
        Try

            '... Checking permission
            If MyPermission(FrmRep.IC, Permission.Delete, UCase(Me.Name)) Then : Exit Sub : End If

            '... Check record
            If Not Exist("dorvolio_ic_ip", "var_status", {"var_status", "=", "Open", "AND", _
                                                        "var_id", "=", T_ID.Text.Trim}) Then : Exit Sub : End If

            '... Deleting ... Are you sure? (Y, N)
            If Not Loading_Message(MSG_TYPE.Warning, MSG_KEY.DeleteAccept, {"inventory production", T_ID.Text.Trim}) Then : Exit Sub : End If

            '... Start delete
            UpdateTable("dorvolio_ic_ip", {"var_id", "=", T_ID.Text.Trim}, {"var_status", "Deleted"})
            ' The log and messages are written only after the status update returns; if it throws,
            ' the Catch shows the error and nothing is logged.
            MyLog(ModuleType.IC_IP, ActionType.Delete, T_ID.Text.Trim)

            '... Deleted
            Loading_Message(MSG_TYPE.Infomation, MSG_KEY.Deleted, {"inventory production", T_ID.Text.Trim})

            ' The deleted id is looked up again so the form stays at that record's position after
            ' B_N is clicked.
            ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", T_ID.Text.Trim)
            B_N.PerformClick()

        Catch ex As Exception
            '... Message Error
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ExceptionMSSQL, {ex.Message})
        End Try
    End Sub
#End Region 'DELETE

#Region "PREVIEW"
    ''' <summary>
    ''' Opens the report viewer modally with two parameters: the record id and the module code
    ''' "IC-IP".
    ''' </summary>
    Public Sub Click_Preview()
        If MyPermission(FrmRep.IC, Permission.Preview, UCase(Me.Name)) Then : Exit Sub : End If

        With New Rep1.RPT_TF
            .Text = "Inventory Production"

            .Param.Add(T_ID.Text.Trim)
            .Param.Add("IC-IP")

            .ShowDialog()
        End With
    End Sub
#End Region 'PREVIEW

#Region "COPY_FROM"
    ''' <summary>
    ''' Fills the form from a record picked in the dialog while keeping the form's own identity. _ID
    ''' is read first because clicking B_N loads the picked record and overwrites T_ID.
    ''' </summary>
    Public Sub Click_Copy_From()
        Dim _ID As String = T_ID.Text.Trim
        With New DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IP"
            ' The dialog procedure gets a single empty-string parameter.
            .Pro_Param.Add("")

            If .ShowDialog = DialogResult.OK Then
                ' The id of the picked record is read from the first cell of the first selected
                ' row.
                Dim _drow As DataGridViewRow = .dgv.SelectedRows(0)

                ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", _drow.Cells(0).Value)
                B_N.PerformClick()

                ' If the id shown before the copy exists in the table, it is kept and M_SAVE.Tag
                ' becomes "Save". Otherwise the form is set up as a new record with an empty tag.
                If Exist("dorvolio_ic_ip", "var_id", {"var_id", "=", _ID}, {"inventory production", _ID}) Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = _ID
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If

                ClearCtrl({L_STATUS}, True)
                ' Setting the stored position to -1 detaches the form from the loaded row, so the
                ' copied values are no longer tied to that record.
                ARR_INDEX(FrmRep.IC_IP) = -1
                Enable(True)

                ' Actions that need a saved record (delete, print, attach and the action menus)
                ' stay disabled until the copy is saved.
                EnableCtrl(False, {M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2})
            End If
            .Dispose()
        End With
    End Sub
#End Region 'COPY_FROM

#Region "COPY_TO"
    ''' <summary>
    ''' Turns the record on screen into an unsaved copy: all field values stay, but the id, tag,
    ''' status label and stored position are reset as in Copy From.
    ''' </summary>
    Public Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""

        ClearCtrl({L_STATUS}, True)
        ARR_INDEX(FrmRep.IC_IP) = -1
        Enable(True)

        EnableCtrl(False, {M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2})
    End Sub
#End Region 'COPY_TO

#Region "POST"
    Public Sub Click_Post()
        Try
            ' The tag on M_ACTION_1 picks the branch: "POST" posts an Open record, and any other
            ' value reposts a record that is already Posted.
            If M_ACTION_1.Tag = "POST" Then
                '... Checking permission
                If MyPermission(FrmRep.IC, Permission.Post, UCase(Me.Name)) Then : Exit Sub : End If

                '... Check record
                If Not Exist("dorvolio_ic_ip", "var_status", {"var_status", "=", "Open", "AND", _
                                                "var_id", "=", T_ID.Text.Trim}) Then : Exit Sub : End If

                '... Lock date
                If SysLockPeriod("inventory production", T_ID.Text.Trim, D_DATE.Value.Date) Then : Exit Sub : End If

                '... Check negative inventory
                If SysNegativeMsg("IC-IP", T_ID.Text.Trim, "POST") Then : Exit Sub : End If

                '... Posting ... Are you sure? (Y, N)
                If Loading_Message(MSG_TYPE.Warning, MSG_KEY.PostingAccept, {"inventory production", T_ID.Text.Trim}) Then
                    ' The first posting procedure is called with P3 to P6 set to -1.
                    ExecuteProcedue("DORVOLIO_PRO_POST_IC_IP_1", {"P1", T_ID.Text.Trim, "P2", UID, _
                               "P3", -1, "P4", -1, "P5", -1, "P6", -1})
                    MyLog(ModuleType.IC_IP, ActionType.Post, T_ID.Text.Trim)

                    '... Posted
                    Loading_Message(MSG_TYPE.Infomation, MSG_KEY.Complete, {"Post"})

                    ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If

            Else
                '... Checking permission
                If MyPermission(FrmRep.IC, Permission.RePost, UCase(Me.Name)) Then : Exit Sub : End If

                '... Check record
                If Not Exist("dorvolio_ic_ip", "var_status", {"var_status", "=", "Posted", "AND", _
                                                            "var_id", "=", T_ID.Text.Trim}) Then : Exit Sub : End If

                '... Lock date
                If SysLockPeriod("inventory production", T_ID.Text.Trim, D_DATE.Value.Date) Then : Exit Sub : End If

                '... Checking permission save bf
                If Permission_Save(C_TYPE.Text.Trim, "REPOST") Then : Exit Sub : End If

                '... Reposting ... Are you sure? (Y, N)
                If Loading_Message(MSG_TYPE.Warning, MSG_KEY.RePostingAccept, {"inventory production", T_ID.Text.Trim}) Then
                    '... Insert detail
                    Insert_Detail(T_ID.Text.Trim)

                    ' For a repost, the detail lines and then the header are rewritten from the
                    ' form before the posting procedure runs. dat_date combines the date picked in
                    ' D_DATE with the current time of day; for example, a picked day plus a clock
                    ' reading of 14:35 gives that day at 14:35.
                    UpdateTable("dorvolio_IC_IP", {"var_id", "=", T_ID.Text.Trim}, {"var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, _
                                                                  "var_desc", T_REM.Text.Trim, _
                                                                  "var_claid", T_CLA.Text.Trim, _
                                                                  "var_cur", T_CUR.Text.Trim, _
                                                                  "var_modify", UID, _
                                                                  "dat_modify", Now, _
                                                                  "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)})

                    ' The second posting procedure is called with P3 = 1 for a repost;
                    ' Click_Post_Delete calls the same procedure with P3 = 0.
                    ExecuteProcedue("DORVOLIO_PRO_POST_IC_IP_2", {"P1", T_ID.Text.Trim, "P2", UID, _
                               "P3", 1})
                    MyLog(ModuleType.IC_IP, ActionType.Repost, T_ID.Text.Trim)

                    '... Posted
                    Loading_Message(MSG_TYPE.Infomation, MSG_KEY.Complete, {"Repost"})

                    ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End If

        Catch ex As Exception
            '... Message Error
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ExceptionMSSQL, {ex.Message})
        End Try
    End Sub
#End Region 'POST

#Region "DELETE_POST"
    ''' <summary>
    ''' Reverses the posting of a record whose status is Posted. The negative-inventory check runs
    ''' with "DELETEPOST", while posting uses "POST".
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try
            '... Checking permission
            If MyPermission(FrmRep.IC, Permission.DeletePosting, UCase(Me.Name)) Then : Exit Sub : End If

            '... Check record
            If Not Exist("dorvolio_ic_ip", "var_status", {"var_status", "=", "Posted", "AND", _
                                                        "var_id", "=", T_ID.Text.Trim}) Then : Exit Sub : End If

            '... Lock date
            If SysLockPeriod("inventory production", T_ID.Text.Trim, D_DATE.Value.Date) Then : Exit Sub : End If

            '... Check negative inventory
            If SysNegativeMsg("IC-IP", T_ID.Text.Trim, "DELETEPOST") Then : Exit Sub : End If

            '... Deleting posting ... Are you sure? (Y, N)
            If Loading_Message(MSG_TYPE.Warning, MSG_KEY.DeletePosting, {"inventory production", T_ID.Text.Trim}) Then
                '... Posted accepted
                ExecuteProcedue("DORVOLIO_PRO_POST_IC_IP_2", {"P1", T_ID.Text.Trim, "P2", UID, _
                               "P3", 0})
                ' The action is logged only after the procedure returns without an exception.
                MyLog(ModuleType.IC_IP, ActionType.DeleteP, T_ID.Text.Trim)

                '... Inform
                Loading_Message(MSG_TYPE.Infomation, MSG_KEY.Complete, {"Delete Posted Transaction"})

                ARR_INDEX(FrmRep.IC_IP) = INDEX_NUM("dorvolio_ic_ip", T_ID.Text.Trim)
                B_N.PerformClick()
            End If

        Catch ex As Exception
            '... Message Error
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ExceptionMSSQL, {ex.Message})
        End Try
    End Sub
#End Region 'DELETE_POST

#Region "VIEW"
    ''' <summary>
    ''' The permission is checked under the name "GL_JE" rather than this form's name, because the
    ''' action opens the journal form.
    ''' </summary>
    Public Sub Click_View()
        If MyPermission(FrmRep.IC, Permission.View, "GL_JE") Then : Exit Sub : End If

        ' int_jid is read only for a Posted record with this id. COALESCE turns a null value into
        ' 0.
        Dim dtb As DataTable = GetTable("dorvolio_ic_ip T", "COALESCE(T.int_jid, 0)", , {"T.var_id", "=", T_ID.Text.Trim, "AND", _
                                                                                    "T.var_status", "=", "Posted"})

        ' When the record is not Posted, no row comes back and nothing is opened.
        If dtb.Rows.Count > 0 Then
            Dim F As Form = GetChild("GL_JE", "GL_JE")
            Dim Journal As GL_JE = Nothing
            ' An existing GL_JE child window found by GetChild is reused; otherwise a new one is
            ' created.
            If IsNothing(F) Then Journal = New GL_JE Else Journal = F

            With Journal
                .BringToFront()
                .MdiParent = CustomModule.F
                .Show()
                ' The journal's stored position is set before its B_N click, so that click shows
                ' the entry whose id came from int_jid.
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("dorvolio_gl_je", dtb(0)(0))
                .B_N.PerformClick()
            End With
        End If
    End Sub
#End Region 'VIEW

End Class
