' Drives the document actions of the sales-invoice form: marking an invoice paid, previewing it,
' copying it, posting or reposting it, and deleting a posting. Each action runs a chain of guard
' helpers first. A True result from a permission, lock-period or other check stops the action,
' while a True result from a question-type Loading_Message lets it go on. Changes reach the
' database through UpdateTable, Insert_Detail and stored procedures. Every action that changes the
' database then stores the invoice's INDEX_NUM position in ARR_INDEX(14) and clicks B_N.
Imports CustomClass
Imports CustomClass.CustomModule
Imports Rep1
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    Public Sub Click_Paid(ByVal Num As String)
        ' Reads only the status column of invoice Num, leaving out rows whose status is Deleted;
        ' COALESCE turns a null status into an empty string.
        Dim DT As DataTable = GetTable("dorvolio_ar_in", "COALESCE(var_status, '')", , {"var_id", "=", Num, "AND", "var_status", "<>", "Deleted"})
        Dim STT = ""
        If DT.Rows.Count > 0 Then
            ' An Open invoice is checked against the SAVE permission. Any other status, including
            ' an empty one, is checked as REPOST.
            If LCase(DT(0)(0)) = "open" Then STT = "SAVE" Else STT = "REPOST"
        Else
            ' No row means the invoice is missing or deleted, so the payment dialog never opens.
            Loading_Message(3, 22, "sales", Num)
            Exit Sub
        End If
        If Permission_Save(C_TYPE.Text.Trim, STT) = True Then Exit Sub
        ' The payment dialog reads its Param list by position, so the order of these Add calls
        ' must match what AR_IN_PY expects.
        With New AR_IN_PY
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR))
            .Param.Add(T_CUS.Text.Trim)
            .Param.Add(T_CUR.Text.Trim)
            .Param.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
            .Param.Add(P_DEC_AMT_FOR)
            .Param.Add(P_DEC_AMT_FUN)
            .Param.Add(P_DEC_RATE_FOR)
            .Param.Add(ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))
            .D_DATE.Value = D_DATE.Value
            .T_CLA.Text = T_CLA.Text.Trim
            .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A zero, negative or unreadable rate falls back to 1, so the functional amounts
                ' then equal the foreign ones.
                Dim P_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                ' Each functional amount is rounded twice: first to foreign-amount decimals, then
                ' rounded again to functional decimals after multiplying. For example, a subtotal
                ' of 250 at rate 4.1 gives 1025.
                Dim dou_funsub = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                Dim dou_fundisdol = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                Dim dou_funtaxdol = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                Dim dou_funtaxdol1 = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                Dim dou_funnet = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                ' The detail lines are written before the header row, and the header is keyed on
                ' Num rather than on T_ID.
                Insert_Detail(Num)
                ' The stored dates keep the picker's date but take the current time of day. The
                ' ship-to id is saved only when T_SA holds text.
                UpdateTable("dorvolio_ar_in", {"var_id", "=", Num}, "var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_pricecode", T_PRI_COD.Text.Trim _
                              , "var_term", T_TERM.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_modify", UID, "dat_modify", Now _
                              , "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) _
                              , "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
                              , "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), "var_shipaddr", T_SA_NAME.Text.Trim _
                              , "dou_funsub", dou_funsub, "dou_fundisdol", dou_fundisdol, "dou_funtaxdol", dou_funtaxdol, "dou_funtaxdol1", dou_funtaxdol1, "dou_funnet", dou_funnet, "var_po", T_PO.Text.Trim _
                              , "var_so", T_SO.Text.Trim)
                ' Finds the invoice's position again so the B_N click that follows lands on the
                ' updated record.
                ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", T_ID.Text.Trim)
                B_N.PerformClick()
            End If
        End With
    End Sub
    Public Sub Click_Preview()
        ' A True result from MyPermission means preview is not allowed.
        If MyPermission(FrmRep.MURep, Permission.cPreview, UCase(Me.Name)) = True Then Exit Sub
        ' Passes the report its parameters by position, with the fixed document type AR-IN in
        ' fourth place.
        With New RPT_IN
            .Text = "Sale Invoice"
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_CUS.Text.Trim)
            .Param.Add("AR-IN")
            .Param.Add(T_CUR.Text.Trim)
            .ShowDialog()
        End With
    End Sub
    Public Sub Click_Copy_From()
        ' The id is captured first, because loading the chosen invoice through B_N replaces T_ID.
        Dim PreviousINV = T_ID.Text.Trim
        With New DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_IN"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only the first selected row is used, and its first cell is taken as the id of
                ' the source invoice.
                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", R.Cells(0).Value)
                B_N.PerformClick()
                ' If the invoice that was open before still exists, the copied content keeps that
                ' id and M_SAVE.Tag is set to "Save". Otherwise the form turns into a new unsaved
                ' document.
                If Exist("dorvolio_ar_in", "var_id", {"var_id", "=", PreviousINV}, {"sales", PreviousINV}) = True Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = PreviousINV
                Else : T_ID.Text = "***NEW***" : M_SAVE.Tag = ""
                End If
                ClearCtrl({L_STATUS, L_PMT, L_PMT_1, L_PMT_2}, True)
                ' Setting the index to -1 detaches the form from any stored record position.
                ARR_INDEX(14) = -1
                Enable(True)
                ' Disables actions that need a saved record, such as delete, paid, print and
                ' attach.
                EnableCtrl(False, {M_DELETE, M_PAID, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW})
                ' A copy starts with nothing paid, so the balance equals the total.
                T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR) : T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
            End If
        End With
    End Sub
    Public Sub Click_Copy_To()
        ' Turns the invoice on screen into a new document without loading anything. The reset
        ' steps are the same as the last part of Click_Copy_From.
        T_ID.Text = "***NEW***" : M_SAVE.Tag = ""
        ClearCtrl({L_STATUS, L_PMT, L_PMT_1, L_PMT_2}, True)
        ARR_INDEX(14) = -1
        Enable(True)
        EnableCtrl(False, {M_DELETE, M_PAID, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW})
        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR) : T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
    End Sub
    Public Sub Click_Post()
        Try
            ' The tag of M_ACTION_1 picks the branch: "POST" posts an Open invoice, and any other
            ' value reposts a Posted one.
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.MURep, Permission.cPost, UCase(Me.Name)) = True Then Exit Sub
                ' Posting goes ahead only if the stored status is exactly Open. Otherwise nothing
                ' happens and no message is shown.
                If Exist("dorvolio_ar_in", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}) = True Then
                    If SysLockPeriod("sales", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                    If SysNegativeMsg("AR-IN", T_ID.Text.Trim, "POST") = True Then Exit Sub
                    If Loading_Message(MSG_TYPE.Quest, 6, "sales", T_ID.Text.Trim) = True Then
                        ' Posting calls the procedure without saving the header first, so edits on
                        ' screen that were never saved are not part of the post.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AR_IN_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1)
                        MyLog(ModuleType.SALES_AND_BILLING, ActionType.POST, T_ID.Text.Trim)
                        Loading_Message(1, 3, "Post")
                        ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", T_ID.Text.Trim)
                        B_N.PerformClick()
                    End If
                End If
            Else
                If MyPermission(FrmRep.MURep, Permission.cRepost, UCase(Me.Name)) = True Then Exit Sub
                ' Reposting needs a stored status of Posted and passes three more guards than
                ' posting does.
                If Exist("dorvolio_ar_in", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = True Then
                    If SysLockPeriod("sales", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                    If Permission_Save(C_TYPE.Text.Trim, "REPOST") = True Then Exit Sub
                    If Permission_Post(T_ID.Text.Trim) = True Then Exit Sub
                    If Loading_Message(MSG_TYPE.Quest, 7, "sales", T_ID.Text.Trim) = True Then
                        ' Tax is recalculated before the totals are read, so the functional
                        ' amounts and header values come from the refreshed figures.
                        Calculate_Tax()
                        Dim P_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                        Dim dou_funsub = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                        Dim dou_fundisdol = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                        Dim dou_funtaxdol = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                        Dim dou_funtaxdol1 = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                        Dim dou_funnet = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
                        ' Same detail-then-header save as in Click_Paid, but keyed on T_ID.
                        Insert_Detail(T_ID.Text.Trim)
                        UpdateTable("dorvolio_ar_in", {"var_id", "=", T_ID.Text.Trim}, "var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_pricecode", T_PRI_COD.Text.Trim _
                                      , "var_term", T_TERM.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_modify", UID, "dat_modify", Now _
                                      , "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) _
                                      , "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
                                      , "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), "var_shipaddr", T_SA_NAME.Text.Trim _
                                      , "dou_funsub", dou_funsub, "dou_fundisdol", dou_fundisdol, "dou_funtaxdol", dou_funtaxdol, "dou_funtaxdol1", dou_funtaxdol1, "dou_funnet", dou_funnet, "var_po", T_PO.Text.Trim _
                                      , "var_so", T_SO.Text.Trim)
                        ' Runs after the save so the procedure works on the updated rows. Its P3
                        ' value of 1 here, against 0 in Click_Post_Delete, is the only difference
                        ' between the two calls.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AR_IN_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                        ' Payment status is recalculated for this invoice in its currency after
                        ' the posting changes.
                        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
                        MyLog(ModuleType.SALES_AND_BILLING, ActionType.REPOST, T_ID.Text.Trim)
                        Loading_Message(1, 3, "Repost")
                        ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", T_ID.Text.Trim)
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception in either branch is shown as a message. Steps that already finished
            ' before the failure stay in effect.
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.MURep, Permission.cPostDelete, UCase(Me.Name)) = True Then Exit Sub
            ' Only a Posted invoice can have its posting deleted. For any other status the method
            ' does nothing.
            If Exist("dorvolio_ar_in", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}) = True Then
                If SysLockPeriod("sales", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                ' MyEditVendor(1) works as one more guard: True stops the action.
                If MyEditVendor(1) = True Then Exit Sub
                If Loading_Message(MSG_TYPE.Quest, 8, "sales", T_ID.Text.Trim) = True Then
                    ' Uses the same procedure as a repost, but with P3 set to 0 and without saving
                    ' the header beforehand.
                    ExecuteProcedue("DORVOLIO_PRO_POST_AR_IN_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
                    MyLog(ModuleType.SALES_AND_BILLING, ActionType.POST_DELETE, T_ID.Text.Trim)
                    Loading_Message(1, 3, "Delete Posted Transaction")
                    ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
End Class
