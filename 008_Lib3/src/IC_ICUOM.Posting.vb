' Posts, reposts and deletes the posting of the record whose id is in T_ID, and opens the journal
' entry linked to a posted record. Each action runs in the same order: a permission check, a
' status check on dorvolio_ic_icuom, a period-lock check, a confirmation prompt, a stored
' procedure, a log entry and a success message. It then stores the record's position in
' ARR_INDEX(25) and clicks B_N. Any exception raised during posting, reposting or deletion is
' shown as a critical message.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.IO.File
Imports Lib3.DateLib3

Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    Public Sub Click_Post()
        Try
            ' A Tag of "POST" posts an Open record for the first time; any other Tag value takes
            ' the repost branch, which needs the record to be Posted already.
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.Form, Permission.Post, UCase(Me.Name)) Then Exit Sub

                ' When the record is not Open, nothing happens and no message is shown.
                If Exist("dorvolio_ic_icuom", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("inventory uom conversion", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If SysNegativeMsg("IC-ICUOM", T_ID.Text.Trim, "POST") Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.EclPOST, "inventory uom conversion", T_ID.Text.Trim) Then
                        ' The P3 to P6 arguments are always passed as -1 here.
                        ExecuteProcedue("DORVOLIO_PRO_POST_IC_ICUOM_1", New Object() {"P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1})
                        MyLog(ModuleType.IC_ICUOM, ActionType.POST, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Success, MSG_KEY.EclSUCCESS, "Post")

                        ' The position is stored in ARR_INDEX(25) before B_N is clicked, the same
                        ' order Click_View uses for the journal form.
                        ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", T_ID.Text.Trim, "")

                        B_N.PerformClick()
                    End If
                End If
            Else
                If MyPermission(FrmRep.Form, Permission.Repost, UCase(Me.Name)) Then Exit Sub

                If Exist("dorvolio_ic_icuom", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("inventory uom conversion", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If Permission_Save(C_TYPE.Text.Trim, "REPOST") Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.EclREPOST, "inventory uom conversion", T_ID.Text.Trim) Then

                        ' The details and header are written before DORVOLIO_PRO_POST_IC_ICUOM_2
                        ' runs, so the procedure works on the values as edited.
                        Insert_Detail(T_ID.Text.Trim)
                        ' dat_date joins the picked date with the current time of day, so a date
                        ' picked as midnight becomes that day at the time of saving.
                        UpdateTable("dorvolio_ic_icuom", New Object() {"var_id", "=", T_ID.Text.Trim},
                    New Object() {"var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_cur", T_CUR.Text.Trim, "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)})
                        ' This is the same procedure that deletes a posting, called here with P3 =
                        ' 1 where the delete passes 0.
                        ExecuteProcedue("DORVOLIO_PRO_POST_IC_ICUOM_2", New Object() {"P1", T_ID.Text.Trim, "P2", UID, "P3", 1})

                        MyLog(ModuleType.IC_ICUOM, ActionType.REPOST, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Success, MSG_KEY.EclSUCCESS, "Repost")

                        ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", T_ID.Text.Trim, "")

                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Earlier steps that already reached the database are not undone here.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.EclUnPOST, ex.Message)
        End Try
    End Sub

    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.Form, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_ic_icuom", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If SysLockPeriod("inventory uom conversion", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                If SysNegativeMsg("IC-ICUOM", T_ID.Text.Trim, "DELETEPOST") Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.EclDELETEPOST, "inventory uom conversion", T_ID.Text.Trim) Then
                    ' P3 = 0 sets this call apart from the repost call to the same procedure.
                    ExecuteProcedue("DORVOLIO_PRO_POST_IC_ICUOM_2", New Object() {"P1", T_ID.Text.Trim, "P2", UID, "P3", 0})
                    MyLog(ModuleType.IC_ICUOM, ActionType.DELETEPOST, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Success, MSG_KEY.EclSUCCESS, "Delete Posted Transaction")

                    ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", T_ID.Text.Trim, "")

                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.EclUnPOST, ex.Message)
        End Try
    End Sub

    Public Sub Click_View()
        ' The Read permission is checked against GL_JE, not against this form.
        If MyPermission(FrmRep.Form, Permission.Read, "GL_JE") Then Exit Sub

        ' COALESCE turns a missing journal id into 0, so a posted record still returns one row.
        Dim DACTION = GetTable("dorvolio_ic_icuom T", "COALESCE(T.int_jid, 0)", Nothing, New Object() {"T.var_id", "=", Me.T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"}, Nothing, Nothing)
        If DACTION.Rows.Count > 0 Then
            Dim OBJ = GetChild("GL_JE", "GL_JE")
            Dim OBJ2 As CustomClass.GL_JE = Nothing
            ' An open GL_JE child form is reused; a new form is created only when GetChild returns
            ' Nothing.
            If IsNothing(OBJ) = True Then
                OBJ2 = New CustomClass.GL_JE
            Else
                OBJ2 = DirectCast(OBJ, CustomClass.GL_JE)
            End If
            With OBJ2
                .BringToFront()
                .MdiParent = F
                .Show()
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("dorvolio_gl_je", DACTION(0).Item(0), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub
End Class
