' Menu actions for a document form: copying a stored record into a new unsaved entry, posting,
' reposting and undoing a post through stored procedures, opening the linked journal entry, and
' filling the detail grid from a template. Most actions share one pattern: they set
' ARR_INDEX(OFFSET.IC_IU) to a record's index and then click B_N, so the form reloads that record.
' Each posting action runs a chain of checks first and exits at the first one that blocks. The
' order is permission, record status, locked period, further checks, then user confirmation.
' Errors in the posting actions are caught and shown as a message instead of propagating.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form


    Sub Click_Copy_From()
        ' The ID is captured before B_N reloads the form, because the reload replaces T_ID. The
        ' captured value decides which ID the copy ends up with.
        Dim _ID As String = T_ID.Text.Trim
        Dim DIALOG As New DIALOG
        With DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IU"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only the first selected row is used, and its first cell is the key passed to
                ' INDEX_NUM.
                Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                ' ARR_INDEX(OFFSET.IC_IU) must be set before B_N is clicked, so the click loads the chosen
                ' row.
                ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", DR.Cells(0).Value, "")
                B_N.PerformClick()
                ' If the ID shown before copying already exists in the table, the copied content
                ' keeps that ID and the save tag is "Save". Otherwise it gets the same ***NEW***
                ' marker and empty tag that Click_Copy_To sets.
                If Exist("dorvolio_ic_iu", "var_id", {"var_id", "=", _ID}, {CustomModule.IC_IU, _ID}) = True Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = _ID
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ClearCtrl({L_STATUS}, True)
                ' The index is reset to -1 only after the load has happened. The controls that act
                ' on a stored record are then disabled while editing stays enabled.
                ARR_INDEX(OFFSET.IC_IU) = -1
                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2)
            End If
        End With
        DIALOG.Dispose()
    End Sub
    ''' <summary>
    ''' Keeps whatever values the form currently shows and applies only the reset that
    ''' Click_Copy_From uses for a new entry.
    ''' </summary>
    Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl({L_STATUS}, True)
        ARR_INDEX(OFFSET.IC_IU) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2)
    End Sub
    Sub Click_Post()
        Try
            ' The tag picks the path. "POST" requires an Open record. Any other value takes the
            ' repost path, which requires a Posted record.
            If M_ACTION_1.Tag = "POST" Then
                ''check permission
                If MyPermission(FrmRep.MyFrm, Permission.C_POST, UCase(Me.Name)) = True Then Exit Sub
                If Exist("dorvolio_ic_iu", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}) = False Then Exit Sub
                If SysLockPeriod(DocName, T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                If SysNegativeMsg("IC-IU", T_ID.Text.Trim, "POST") = True Then Exit Sub
                If Loading_Message(MSG_TYPE.CONFIRM, MSG_KEY.POST, DocName, T_ID.Text.Trim) = False Then Exit Sub
                ' The procedure receives the ID, the user, and -1 for each of P3 to P5.
                ExecuteProcedue("DORVOLIO_PRO_POST_IC_IU_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1)
                MyLog(ModuleType.I, ActionType.C, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.DONE, MSG_KEY.DONE, "Post")
                ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", T_ID.Text.Trim, "")
                B_N.PerformClick()
            Else
                ''check permission
                If MyPermission(FrmRep.MyFrm, Permission.C_REPOST, UCase(Me.Name)) = True Then Exit Sub
                If Exist("dorvolio_ic_iu", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = False Then Exit Sub
                If SysLockPeriod(DocName, T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                If Permission_Save(C_TYPE.Text.Trim, "REPOST") = True Then Exit Sub
                If Loading_Message(MSG_TYPE.CONFIRM, MSG_KEY.REPOST, DocName, T_ID.Text.Trim) = False Then Exit Sub
                ' Reposting first rewrites the detail rows and header fields from the form, then
                ' calls POST_IC_IU_2 with P3 = 1. dat_date joins the chosen date with the current
                ' time of day.
                Insert_Detail(T_ID.Text.Trim)
                UpdateTable("dorvolio_ic_iu", {"var_id", "=", T_ID.Text.Trim}, "var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_cur", T_CUR.Text.Trim, "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay))
                ExecuteProcedue("DORVOLIO_PRO_POST_IC_IU_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                MyLog(ModuleType.I, ActionType.I, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.DONE, MSG_KEY.DONE, "Repost")
                ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", T_ID.Text.Trim, "")
                B_N.PerformClick()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    Sub Click_Post_Delete()
        Try
            ''check permission
            If MyPermission(FrmRep.MyFrm, Permission.C_UNDO_POST, UCase(Me.Name)) = True Then Exit Sub
            If Exist("dorvolio_ic_iu", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = False Then Exit Sub
            If SysLockPeriod(DocName, T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
            If Loading_Message(MSG_TYPE.CONFIRM, MSG_KEY.UNDO_POST, DocName, T_ID.Text.Trim) = False Then Exit Sub
            ' This is the same procedure as the repost, but with P3 = 0 and without rewriting the
            ' details or header.
            ExecuteProcedue("DORVOLIO_PRO_POST_IC_IU_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
            MyLog(ModuleType.I, ActionType.U, T_ID.Text.Trim)
            Loading_Message(MSG_TYPE.DONE, MSG_KEY.DONE, "Delete Posted Transaction")
            ' The record is reloaded by ID, so the form reflects the status the procedure left.
            ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", T_ID.Text.Trim, "")
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    Sub Click_View()
        If MyPermission(FrmRep.MyFrm, Permission.V_VIEW_JE, "GL_JE") = True Then Exit Sub
        ' A row comes back only for a Posted record, holding int_jid with 0 in place of null. With
        ' no row, nothing opens.
        Dim dtb As DataTable = GetTable("dorvolio_ic_iu T", "COALESCE(T.int_jid, 0)", Nothing, {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"})
        If dtb.Rows.Count > 0 Then
            ' An already open GL_JE child is reused instead of creating a second one.
            Dim Child As Form = GetChild("GL_JE", "GL_JE")
            Dim F As GL_JE = Nothing
            If IsNothing(Child) = True Then
                F = New GL_JE
            Else
                F = Child
            End If
            With F
                .BringToFront()
                .MdiParent = CustomModule.F
                .Show()
                ' The index is set after Show and before the B_N click, so the journal form loads
                ' this entry.
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("dorvolio_gl_je", dtb(0)(0), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub
    Sub Click_Template()
        Dim _New As New IC_IU_TEM_GEN
        With _New
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The grid is cleared first, so template rows replace the existing detail rather
                ' than add to it.
                DGV.Rows.Clear()
                ' P6 is a quoted, comma-separated list of the second-cell values of ticked rows.
                ' For example, ticked A and B give 'A','B'. With nothing ticked it is ''.
                Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_GEN_TEM", "P1", "IC-IU", "P2", .T_CLA.Text.Trim, "P3", .T_LOC.Text.Trim, "P4", .T_JOB.Text.Trim, "P5", .T_TASK.Text.Trim, "P6", "'" & String.Join("','", ((From DR As DataGridViewRow In .DGV.Rows Where CBool(DR.Cells(0).Value) = True).Select(Function(K) CStr(K.Cells(1).Value))).ToArray) & "'")
                ' Each row of the first result table is added to the detail through VIEW_DETAIL.
                ds.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(DR)
                                                                        With DR
                                                                            VIEW_DETAIL(DR)
                                                                        End With
                                                                    End Sub)
                T_CLA.Text = .T_CLA.Text.Trim
                T_CLA_NAME.Text = .T_CLA_NAME.Text.Trim
            End If
        End With
        _New.Dispose()
    End Sub

End Class
