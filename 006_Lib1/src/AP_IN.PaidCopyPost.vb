' Handles recording a payment, copying an invoice into a new one, and posting or reposting a
' purchase invoice on this form. Payment and repost both rebuild foreign and functional-currency
' totals from the on-screen fields, call Insert_Detail for the id, rewrite the dorvolio_ap_in
' header with UpdateTable, and then hand the accounting to stored procedures. Permission and
' period-lock helpers return True to mean stop, so each is followed by Exit Sub. Each completed
' action ends by setting ARR_INDEX(7), either from INDEX_NUM for an invoice id or to -1, and the
' payment, post and copy-from paths then click B_N.
Imports CustomClass.CustomModule
Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

#Region "PAID"
    ''' <summary>
    ''' Decides the action from the stored status of the non-deleted invoice row. An Open invoice
    ''' counts as SAVE and any other status as REPOST, and that action is what Permission_Save
    ''' checks. With no row, it shows a hint and stops before opening the payment dialog.
    ''' </summary>
    Public Sub Click_Paid(ByVal Num As String)
        Dim TB As DataTable = GetTable("dorvolio_ap_in", "COALESCE(var_status, '')", Nothing, {"var_id", "=", Num, "AND", "var_status", "<>", "Deleted"}, Nothing, Nothing)
        Dim ACTION As String = ""

        If TB.Rows.Count > 0 Then
            ' Status is compared in lower case, so "OPEN" and "Open" both give SAVE, while
            ' "Posted" or a null status (coalesced to an empty string) gives REPOST.
            If LCase(TB(0).Item(0)) = "open" Then ACTION = "SAVE" Else ACTION = "REPOST"
        Else
            Loading_Message(CustomClass.CustomModule.MSG_TYPE.HINT, CustomClass.CustomModule.MSG_KEY.VALID_POST, {"purchase", Num}) : Exit Sub
        End If

        ' Both checks run before the dialog opens, so a refused user never sees the payment form.
        If MyPermissionHideCost() Then Exit Sub
        If Permission_Save(C_TYPE.Text.Trim, ACTION) Then Exit Sub

        Dim FRM As New AP_IN_PY
        With FRM
            ' The payment dialog gets these values in this order: id, invoice total, vendor,
            ' currency, rate, the three decimal settings, then the rate as entered.
            .Param.Add(T_ID.Text.Trim)
            ' The total is rounded to the foreign-amount decimals before it is passed, matching
            ' the dou_net value written later.
            .Param.Add(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR))
            .Param.Add(T_VEN.Text.Trim)
            .Param.Add(T_CUR.Text.Trim)
            ' The first rate goes in unrounded, while the second rate is rounded to
            ' P_DEC_RATE_FOR.
            .Param.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
            .Param.Add(P_DEC_AMT_FOR)
            .Param.Add(P_DEC_AMT_FUN)
            .Param.Add(P_DEC_RATE_FOR)
            .Param.Add(ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))
            .D_DATE.Value = D_DATE.Value
            .T_CLA.Text = T_CLA.Text.Trim
            .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim
            ' Nothing is written to the database unless the payment dialog returns OK; cancelling
            ' leaves the invoice untouched.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' A rate of zero or less is treated as 1, so the functional amounts then equal the
                ' foreign ones.
                Dim rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                ' Each amount is rounded to foreign decimals, multiplied by the rate, and rounded
                ' again to functional decimals, e.g. 100.50 at rate 1.5 with two functional
                ' decimals gives 150.75.
                Dim TSUB1 As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                Dim TDISC1 As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                Dim TVAT1 As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                Dim TWHT1 As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                Dim TTOT1 As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)

                Dim BATCH As Integer = 0
                ' For inventory purchases, the batch number is read from the lowest int_line
                ' detail row before Insert_Detail runs. It is written back to the detail rows
                ' afterwards, and a null batch becomes 0.
                If C_TYPE.Text.Trim.ToLower = "purchase inventory" Then
                    Dim TB_BATCH As DataTable = GetTable("dorvolio_ap_in_det", "COALESCE(int_batchno, 0)", "int_line LIMIT 1", {"var_id", "=", Num}, Nothing, Nothing)
                    If TB_BATCH.Rows.Count > 0 Then BATCH = TB_BATCH(0).Item(0)
                End If


                ' Details are written before the header so that the header update and any repost
                ' procedure see the current lines.
                Insert_Detail(Num)

                ' Both dates keep the chosen day but take the current time of day. The TXT_HIDE
                ' percentage fields are rounded to P_DEC_PER_SYS, and the amount fields to
                ' P_DEC_AMT_FOR.
                UpdateTable("dorvolio_ap_in", {"var_id", "=", Num}, _
                            {"var_type", C_TYPE.Text.Trim, _
                             "var_venid", T_VEN.Text.Trim, _
                             "var_claid", T_CLA.Text.Trim, _
                             "var_term", T_TERM.Text.Trim, _
                             "var_ref", T_REF.Text.Trim, _
                             "var_desc", T_REM.Text.Trim, _
                             "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                             "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
                             "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), _
                             "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), _
                             "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                             "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), _
                             "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                             "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), _
                             "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                             "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), _
                             "var_cur", T_CUR.Text.Trim, _
                             "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                             "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                             "dou_funsub", TSUB1, _
                             "dou_fundisdol", TDISC1, _
                             "dou_funtaxdol", TVAT1, _
                             "dou_funtaxdol1", TWHT1, _
                             "dou_funnet", TTOT1, _
                             "var_po", T_PO.Text.Trim, _
                             "var_cal_ac", TXT_HIDE(3).Text.Trim, _
                             "dou_cal_ac", ToDouble(TXT_HIDE(4).Text.Trim, P_DEC_PER_SYS), _
                             "var_carid", T_CAR.Text.Trim})

                ' Restores the batch number captured earlier to the detail rows matching this id.
                If C_TYPE.Text.Trim.ToLower = "purchase inventory" Then
                    UpdateTable("dorvolio_ap_in_det", {"var_id", "=", Num}, _
                                {"int_batchno", BATCH})
                End If
                ' On a posted purchase the payment is posted (again) now; an open one posts it with the purchase.
                If ACTION = "REPOST" Then ExecuteProcedue("DORVOLIO_PRO_POST_AP_PY_2", {"P1", .T_ID.Text.Trim, "P2", UID, "P3", 1})

                ' Points ARR_INDEX(7) at this invoice before clicking B_N.
                ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", T_ID.Text.Trim, "")
                B_N.PerformClick()

            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads an invoice chosen from a dialog into the form, then turns what is shown into an
    ''' unsaved copy. The id shown beforehand is remembered so that it can be restored afterwards.
    ''' </summary>
    Public Sub Click_Copy_From()
        Dim TEMP As String = T_ID.Text.Trim

        Dim FRM As New CustomClass.DIALOG
        With FRM
            ' The dialog procedure is given a single empty parameter.
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN" : .Pro_Param.Add("")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Takes the first selected grid row, whose first cell holds the invoice id used to
                ' locate the record.
                Dim dr As DataGridViewRow = .DGV.SelectedRows(0)

                ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", dr.Cells(0).Value, "")

                B_N.PerformClick()

                ' If the remembered id is an existing invoice, the copied contents keep that id
                ' with M_SAVE tagged "Save". Otherwise the form shows ***NEW*** with an empty tag.
                If Exist("dorvolio_ap_in", "var_id", {"var_id", "=", TEMP}, {"purchase", TEMP}, False) Then
                    M_SAVE.Tag = "Save" : T_ID.Text = TEMP
                Else
                    T_ID.Text = "***NEW***" : M_SAVE.Tag = ""
                End If
                ' Status labels are cleared so the copy carries no status or payment state from
                ' its source.
                ClearCtrl({L_STATUS, L_PMT}, True)

                ' -1 detaches the form from any loaded record position. Editing is enabled, while
                ' delete, pay, print, copy, action, view and generate stay off until a save.
                ARR_INDEX(7) = -1
                Enable(True) : EnableCtrl(False, M_DELETE, M_PAID, M_PRINT, M_COPY_1, M_ACTION, M_VIEW, M_GEN)
                ' A copy starts with nothing paid, so its balance equals its total.
                T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR) : T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
            End If
        End With

    End Sub

    ''' <summary>
    ''' Turns the form's current contents into a new unsaved invoice, with the same reset as a
    ''' copy-from but without loading another record.
    ''' </summary>
    Public Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl({L_STATUS, L_PMT}, True)

        ARR_INDEX(7) = -1
        Enable(True) : EnableCtrl(False, M_DELETE, M_PAID, M_PRINT, M_COPY_1, M_ACTION, M_VIEW, M_GEN)
        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR) : T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
    End Sub

#End Region
#Region "POST - REPOST"
    ''' <summary>
    ''' M_ACTION_1.Tag equal to "POST" selects first posting. Any other tag selects repost.
    ''' Exceptions from either path are shown as a message.
    ''' </summary>
    Public Sub Click_Post()
        Try
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.Local, CustomClass.CustomModule.Permission.POST, UCase(Me.Name)) Then Exit Sub
                ' Posting runs only when this id is stored with status Open; otherwise the method
                ' does nothing further.
                If Exist("dorvolio_ap_in", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("purchase", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.Confirm_Post, {"purchase", T_ID.Text.Trim}) Then

                        ' The posting procedure receives the id, the user and -1 for its five
                        ' remaining parameters.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AP_IN_1", {"P1", T_ID.Text.Trim, "P2", CustomClass.CustomModule.UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1, "P7", -1})

                        MyLog(ModuleType.POST, ActionType.POST, T_ID.Text.Trim)

                        Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Complete, {"Post"})

                        ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            Else
                ' Repost needs the repost permission, the cost permission, the save permission for
                ' this type and Permission_Post for the id, each checked in turn.
                If MyPermission(FrmRep.Local, CustomClass.CustomModule.Permission.REPOST, UCase(Me.Name)) Then Exit Sub
                If MyPermissionHideCost() Then Exit Sub
                ' Repost applies only to an invoice stored as Posted.
                If Exist("dorvolio_ap_in", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("purchase", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If Permission_Save(C_TYPE.Text.Trim, "REPOST") Then Exit Sub
                    If Permission_Post(T_ID.Text.Trim) Then Exit Sub

                    If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.REPOST, {"purchase", T_ID.Text.Trim}) Then

                        ' Tax is recalculated first so that the totals read below reflect the
                        ' current lines.
                        Calculate_Tax()
                        Dim rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                        Dim TSUB1 As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                        Dim TDISC1 As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                        Dim TVAT1 As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                        Dim TWHT1 As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)
                        Dim TTOT1 As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * rate, P_DEC_AMT_FUN)

                        Insert_Detail(T_ID.Text.Trim)

                        ' The invoice is set back to Open and Unpaid before DORVOLIO_PRO_POST_AP_IN_2
                        ' runs. The payment status is then rebuilt by the two status procedures
                        ' that follow.
                        UpdateTable("dorvolio_ap_in", {"var_id", "=", T_ID.Text.Trim}, _
                                    {"var_type", C_TYPE.Text.Trim, _
                                     "var_venid", T_VEN.Text.Trim, _
                                     "var_claid", T_CLA.Text.Trim, _
                                     "var_status", "Open", _
                                     "var_pmtstatus", "Unpaid", _
                                     "var_term", T_TERM.Text.Trim, _
                                     "var_ref", T_REF.Text.Trim, _
                                     "var_desc", T_REM.Text.Trim, _
                                     "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                     "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
                                     "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                     "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), _
                                     "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                     "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), _
                                     "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                     "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), _
                                     "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                     "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), _
                                     "var_cur", T_CUR.Text.Trim, _
                                     "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                                     "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                                     "dou_funsub", TSUB1, _
                                     "dou_fundisdol", TDISC1, _
                                     "dou_funtaxdol", TVAT1, _
                                     "dou_funtaxdol1", TWHT1, _
                                     "dou_funnet", TTOT1, _
                                     "var_po", T_PO.Text.Trim, _
                                     "var_cal_ac", TXT_HIDE(3).Text.Trim, _
                                     "dou_cal_ac", ToDouble(TXT_HIDE(4).Text.Trim, P_DEC_PER_SYS), _
                                     "var_carid", T_CAR.Text.Trim})

                        ' Runs after the header has been reset to Open/Unpaid, with the id, the
                        ' user and 1.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AP_IN_2", {"P1", T_ID.Text.Trim, "P2", CustomClass.CustomModule.UID, "P3", 1})

                        ' Payment status is rebuilt twice, once for "AP-IN" and once for "AP-RET",
                        ' each for this id and currency.
                        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", {"P1", "AP-IN", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})
                        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS_1", {"P1", "AP-RET", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})

                        MyLog(ModuleType.POST, ActionType.REPOST, T_ID.Text.Trim)

                        Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Complete, {"Repost"})
                        ' Points ARR_INDEX(7) at the reposted invoice before clicking B_N.
                        ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", T_ID.Text.Trim, "")

                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in either path ends up here and is reported with the exception message.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, {ex.Message})
        End Try
    End Sub
#End Region

End Class
