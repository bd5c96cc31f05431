' Runs the credit-note form's document actions: delete, preview, apply to a payment, copy from
' another note, copy to a new draft, post, re-post and delete of a posted note. The delete and
' post handlers each pass a MyPermission check and a var_status check in dorvolio_ar_cn and ask
' for confirmation. They then write through UpdateTable or a stored procedure and call MyLog.
' After a successful change a handler sets ARR_INDEX(Type_Manu.AR_CN) from the note id and clicks
' B_N. The copy handlers instead set that index to -1 and reopen the form for editing.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_CN
    Inherits Form

#Region "Delete"
    ''' <summary>
    ''' Marks an Open credit note as Deleted; a True result from MyPermission ends the method.
    ''' Before the note is marked, an Open payment in dorvolio_ar_py is looked up: one that applies
    ''' this note with tin_paid = 3. If found, it is also marked Deleted, but only the first id,
    ''' DT(0)(0). With two matching payments the second keeps its status.
    ''' </summary>
    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.DORVOLIO_MYSQL, Permission.Delete, UCase(Me.Name)) = True Then Exit Sub
            If Exist("dorvolio_ar_cn", "var_status", {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open"}) = True Then
                If Loading_Message(MSG_TYPE.Delete, MSG_KEY.Check_Before_Delete_01, {"credit note", T_ID.Text.Trim}) Then
                    'Check when Post -> Pay
                    Dim DT As DataTable = GetTable("dorvolio_ar_py_app T1 LEFT JOIN dorvolio_ar_py T2 ON T1.var_id = T2.var_id", "T1.var_id", Nothing, {"T2.var_status", "=", "Open", "AND", "T1.var_doctype", "=", "Credit Note", "AND", "T1.var_docid", "=", T_ID.Text.Trim, "AND", "T2.tin_paid", "=", 3})
                    If DT.Rows.Count > 0 Then
                        UpdateTable("dorvolio_ar_py", {"var_id", "=", DT(0)(0)}, {"var_status", "Deleted"})
                    End If

                    UpdateTable("dorvolio_ar_cn", {"var_id", "=", T_ID.Text.Trim}, {"var_status", "Deleted"})
                    MyLog(ModuleType.AR, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.Complete_Delete_01, {"credit note", T_ID.Text.Trim})
                    ' The same pair of steps ends every successful change in this file: set the
                    ' index from INDEX_NUM for this id, then click B_N.
                    ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            ' Any exception, such as a failing query, is shown as a system message through
            ' Loading_Message, and the form is not reloaded.
            Loading_Message(MSG_TYPE.Mesage_Sytem, MSG_KEY.SYS, {ex.Message})
        End Try
    End Sub
#End Region

#Region "Preview"
    ''' <summary>
    ''' Opens the credit-note report with five parameters added in this order: id, type, customer,
    ''' the fixed tag AR-CN, and currency. There is no Try block, so a failure goes to the caller.
    ''' </summary>
    Sub Click_Preview()
        If MyPermission(FrmRep.DORVOLIO_MYSQL, Permission.Preview_Print, UCase(Me.Name)) = True Then Exit Sub
        With New Rep1.RPT_IN
            .Text = "Credit Note"
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_CUS.Text.Trim)
            .Param.Add("AR-CN")
            .Param.Add(T_CUR.Text.Trim)
            .ShowDialog()
        End With
    End Sub


#End Region

#Region "Click_Pay"

    ''' <summary>
    ''' Opens APP_DOC to apply this note unless MyEditVendor(0) returns True. Param carries, in
    ''' order: the module tag, customer, id, currency, the unrounded T_RATE1, the three precision
    ''' settings, and T_RATE2 rounded with P_DEC_RATE_FOR. The L_ labels receive copies of the
    ''' header values.
    ''' </summary>
    Sub Click_Apply()
        Try
            If MyEditVendor(0) = True Then Exit Sub
            With New APP_DOC
                .Param.Add("AR-CN")
                .Param.Add(T_CUS.Text.Trim)
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_AMT_FUN)
                .Param.Add(P_DEC_RATE_FOR)
                .Param.Add(ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))

                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = D_DATE.Value.Date.ToString("dd-MMM-yyyy")
                .L_4.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_VEN.Text = "Customer"
                .L_6.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_CLA.Text = T_CLA.Text.Trim
                .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim

                .L_CUR1.Text = T_CUR.Text.Trim
                .L_CUR2.Text = T_CUR.Text.Trim
                .L_CUR3.Text = T_CUR.Text.Trim
                .L_CUR4.Text = T_CUR.Text.Trim
                .D_DATE.Value = D_DATE.Value
                ' The code reads Tables(0), (1) and (3) of this result, so the procedure has to
                ' return at least four result sets. Otherwise the Tables lookup throws and the
                ' Catch shows the message.
                Dim DLOAD As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", {"P1", "AR-CN", "P2", T_CUS.Text.Trim, "P3", T_ID.Text.Trim})
                ' Each result set of DORVOLIO_PRO_LOAD_REFUND_DEF fills its own field. When a set has
                ' no rows, that field is left unchanged. Result set 2 is not read here.
                If DLOAD.Tables(0).Rows.Count > 0 Then .T_METH.Text = DLOAD.Tables(0)(0)(0)
                If DLOAD.Tables(1).Rows.Count > 0 Then
                    .T_ACC.Text = DLOAD.Tables(1)(0)(0)
                    .T_ACC_NAME.Text = DLOAD.Tables(1)(0)(1)
                End If

                'Amount for pay
                If DLOAD.Tables(3).Rows.Count > 0 Then
                    ' The amount to pay is the first cell of result set 3 when that set has a row.
                    ' Otherwise it falls back to the note's total; for example, a total of 250
                    ' with no row shows 250 formatted with P_DEC_AMT_FOR.
                    .L_9.Text = ToDoubleFormat(DLOAD.Tables(3)(0)(0), P_DEC_AMT_FOR)
                Else
                    .L_9.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                End If
                ' Only an OK result reloads the note; any other dialog result leaves the form as
                ' it was.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If

            End With

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Mesage_Sytem, MSG_KEY.SYS, {ex.Message})
        End Try
    End Sub
#End Region

#Region "Click_Copy_From"
    ''' <summary>
    ''' Loads a credit note picked from a DIALOG fed by DORVOLIO_PRO_DIALOG_AR_CN, then turns the
    ''' loaded contents into an editable draft. The current id is saved first because loading
    ''' through B_N replaces T_ID.
    ''' </summary>
    Sub Click_Copy_From()
        Dim PreviousID As String = T_ID.Text.Trim
        Dim frm As New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_CN"}
        frm.Pro_Param.Add("")


        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Picked As DataGridViewRow
            ' The first cell of the first selected row holds the picked note's id, which is passed
            ' to INDEX_NUM.
            Picked = frm.dgv.SelectedRows(0)
            ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", Picked.Cells(0).Value)
            B_N.PerformClick()

            ' If the earlier id exists in dorvolio_ar_cn, the form keeps that id with the copied
            ' contents and tags M_SAVE as Save. Otherwise, for example when the form showed
            ' ***NEW***, the id becomes ***NEW*** and the tag is cleared.
            If Exist("dorvolio_ar_cn", "var_id", {"var_id", "=", PreviousID}, {"sales", PreviousID}) Then
                M_SAVE.Tag = "Save"
                T_ID.Text = PreviousID
            Else
                T_ID.Text = "***NEW***"
                M_SAVE.Tag = ""
            End If
            ClearCtrl({L_STATUS, L_PMT_1})
            ' The index is set to -1 only after the load, so the draft is not left at the copied
            ' note's position. The record-level menus are then disabled.
            ARR_INDEX(Type_Manu.AR_CN) = -1
            Enable(True)
            EnableCtrl(False, {M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_VIEW, M_T})
            ' A copy starts unpaid: a total of 500 gives paid 0 and balance 500.
            T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
            T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
        End If

        frm = Nothing
    End Sub
#End Region

#Region "Click_Copy_To"
    ''' <summary>
    ''' Turns the note on screen into a new draft in place, using the same reset steps
    ''' Click_Copy_From runs after its load, without fetching any record.
    ''' </summary>
    Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl({L_STATUS, L_PMT_1})
        ARR_INDEX(Type_Manu.AR_CN) = -1
        Enable(True)
        EnableCtrl(False, {M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_VIEW, M_T})
        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
    End Sub
#End Region

#Region "Click_Post"
    ''' <summary>
    ''' M_ACTION_1.Tag picks the branch: POST posts an Open note through DORVOLIO_PRO_POST_AR_CN_1,
    ''' and any other tag re-posts a Posted note. Both branches stop when SysLockPeriod returns True
    ''' for the note's date.
    ''' </summary>
    Sub Click_Post()
        Try
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.DORVOLIO_MYSQL, Permission.Post, UCase(Me.Name)) = True Then Exit Sub
                If Exist("dorvolio_ar_cn", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}) = False Then Exit Sub
                If SysLockPeriod("credit note", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                ' After confirmation the procedure receives the id, the user id UID, and -1 for
                ' each of P3 to P7.
                If Loading_Message(MSG_TYPE.Post, MSG_KEY.Check_Before_Post_01, {"sales", T_ID.Text.Trim}) = True Then
                    'Call Procedure

                    ExecuteProcedue("DORVOLIO_PRO_POST_AR_CN_1", {"P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1, "P7", -1})
                    MyLog(ModuleType.AR, ActionType.Close, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.Complete_01, {"Post"})
                    ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            Else
                'Re-Post
                If MyPermission(FrmRep.DORVOLIO_MYSQL, Permission.RePost, UCase(Me.Name)) = True Then Exit Sub
                If Exist("dorvolio_ar_cn", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = False Then Exit Sub
                If SysLockPeriod("credit note", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                ' Re-posting also stops when Permission_Save returns True for this note type with
                ' the REPOST key.
                If Permission_Save(C_TYPE.Text.Trim, "REPOST") = True Then Exit Sub
                If Loading_Message(MSG_TYPE.Post, MSG_KEY.Check_Before_RePost_01, {"sales", T_ID.Text.Trim}) = True Then
                    ' Tax is recalculated first, so the totals read below match the current lines
                    ' before they are converted and saved.
                    Calculate_Tax()
                    ' A rate of zero or less is treated as 1. Each functional amount is the
                    ' foreign amount times the rate, rounded with P_DEC_AMT_FUN. For example, a
                    ' total of 100 at rate 4000 gives dou_funnet 400000, and at rate 0 it stays
                    ' 100.
                    Dim RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                    Dim SUB11 As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                    Dim DIS11 As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                    Dim VAT11 As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                    Dim WHT11 As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                    Dim TOT11 As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
                    ' The detail rows are written before the header update and before
                    ' DORVOLIO_PRO_POST_AR_CN_2 runs.
                    Insert_Detail(T_ID.Text.Trim)
                    ' The header is rewritten from the form. Both chosen dates carry the current
                    ' time of day, the percentages come from TXT_HIDE(0) to TXT_HIDE(2), and
                    ' var_shipid stays empty when T_SA is blank.
                    UpdateTable("dorvolio_ar_cn", {"var_id", "=", T_ID.Text.Trim}, {"var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim,
                                "var_pricecode", T_PRI_COD.Text.Trim, "var_term", T_TERM.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_modify", UID,
                                "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay),
                                "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR),
                                "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR),
                                "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                                "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR),
                                "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), "var_shipaddr", T_SA_NAME.Text.Trim,
                                "dou_funsub", SUB11, "dou_fundisdol", DIS11, "dou_funtaxdol", VAT11, "dou_funtaxdol1", WHT11, "dou_funnet", TOT11, "var_po", T_PO.Text.Trim, "var_so", T_SO.Text.Trim})
                    'Call Procedure
                    ExecuteProcedue("DORVOLIO_PRO_POST_AR_CN_2", {"P1", T_ID.Text.Trim, "P2", UID, "P3", 1})
                    ' Re-post passes P3 = 1 to DORVOLIO_PRO_POST_AR_CN_2, while Click_Post_Delete
                    ' passes 0 to the same procedure, so that argument separates the two uses.
                    MyLog(ModuleType.AR, ActionType.ReOpen, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.Complete_01, {"Repost"})
                    ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Mesage_Sytem, MSG_KEY.SYS, {ex.Message})
        End Try
    End Sub
#End Region

#Region "Click_Post_Delete"
    ''' <summary>
    ''' Removes a posted note through DORVOLIO_PRO_POST_AR_CN_2 with P3 = 0. Each earlier check can
    ''' stop it: permission, Posted status, lock period, and MyEditVendor(1).
    ''' </summary>
    Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.DORVOLIO_MYSQL, Permission.Post_Delete, UCase(Me.Name)) = True Then Exit Sub
            If Exist("dorvolio_ar_cn", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = False Then Exit Sub
            If SysLockPeriod("credit note", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
            'Check Vendor lock
            If MyEditVendor(1) = True Then Exit Sub
            'Check Negative sysnegative
            If C_TYPE.Text.Trim = "General Item Sale" Then
                ' Only the General Item Sale type gets the SysNegativeMsg check with the
                ' DELETEPOST key; every other type skips it.
                If SysNegativeMsg("AR-CN", T_ID.Text.Trim, "DELETEPOST") = True Then Exit Sub
            End If


            If Loading_Message(MSG_TYPE.Delete, MSG_KEY.Check_Before_Delete_Post_01, {"credit note", T_ID.Text.Trim}) = True Then
                'Call Procedure
                ExecuteProcedue("DORVOLIO_PRO_POST_AR_CN_2", {"P1", T_ID.Text.Trim, "P2", UID, "P3", 0})
                MyLog(ModuleType.AR, ActionType.ReOpen_Delete, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Complete, MSG_KEY.Complete_01, {"Delete Posted Transaction"})
                ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", T_ID.Text.Trim)
                B_N.PerformClick()
            End If
        Catch ex As Exception
            ' Any exception ends the action with a system message and no reload.
            Loading_Message(MSG_TYPE.Mesage_Sytem, MSG_KEY.SYS, {ex.Message})
        End Try
    End Sub
#End Region

End Class
