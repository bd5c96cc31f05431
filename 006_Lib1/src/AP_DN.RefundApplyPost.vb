' Handles the toolbar actions of the AP debit note form: previewing the report, opening the refund
' and apply dialogs, copying a document into the form, and posting or reposting. Each action first
' runs permission or state checks; any check that returns True stops the action. Dialogs are
' filled from this form's controls and from the DORVOLIO_PRO_LOAD_REFUND_DEF result sets. After a
' dialog returns OK or a post finishes, INDEX_NUM's value for the current ID goes into
' ARR_INDEX(9) and B_N is clicked, so its handler runs again. The copy actions reset the form to
' an unsaved, editable state.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

#Region "Public Data"

#End Region

#Region "Function and Sub"

#Region "Click"

    ''' <summary>
    ''' Opens the debit note report. Both permission helpers return True to mean the action is
    ''' blocked, so either one can stop the preview before any window is built.
    ''' </summary>
    Sub Click_Preview()
        Dim Chk As Boolean
        Chk = MyPermission(CustomModule.FrmRep.AP, Permission.Preview, UCase(Name))
        If Chk = True Then Exit Sub
        Chk = MyPermissionHideCost()
        If Chk = True Then Exit Sub

        Dim F As Rep1.RPT_IN
        F = New Rep1.RPT_IN
        With F
            .Text = "Debit Note"
            ' The report reads Param by position, so the order must stay: ID, type, vendor, the
            ' fixed "AP-DN" tag, then currency.
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_VEN.Text.Trim)
            .Param.Add("AP-DN")
            .Param.Add(T_CUR.Text.Trim)
            .ShowDialog()
        End With

    End Sub
    ''' <summary>
    ''' Opens a new refund (AP_RF) for this debit note's vendor, with method, account and amount
    ''' prefilled from the refund defaults.
    ''' </summary>
    Sub Click_Refund()
        Try
            Dim Chk As Boolean
            Chk = MyPermission(CustomModule.FrmRep.AP, Permission.Add, "AP_RF")
            If Chk = True Then Exit Sub
            ' MyEditVendor(0) is a second gate after the Add permission on AP_RF. A True result
            ' exits before any dialog or query.
            Chk = MyEditVendor(0)
            If Chk = True Then Exit Sub
            ' Any AP_RF window already open as a child is closed first, so the modal refund below
            ' is the only instance.
            Dim MdiChild = GetChild("AP_RF", "AP_RF")

            If IsNothing(MdiChild) = False Then
                MdiChild.Close()
            End If

            Dim FRM As AP_RF
            FRM = New AP_RF
            With FRM
                .MinimizeBox = False
                .MaximizeBox = False
                .StartPosition = FormStartPosition.CenterScreen
                Dim DS As DataSet
                ' The procedure returns at least four tables. Table 0 gives the method, table 1
                ' gives the account ID and name, and table 3 gives the amount; table 2 is not read
                ' here. Each table is used only if it has a row, so empty results leave the dialog
                ' fields blank.
                DS = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AP-DN", "P2", T_VEN.Text.Trim, "P3", T_ID.Text.Trim)
                If DS.Tables(0).Rows.Count > 0 Then
                    .T_METH.Text = DS.Tables(0)(0)(0)
                End If
                If DS.Tables(1).Rows.Count > 0 Then
                    .T_ACC.Text = DS.Tables(1)(0)(0)
                    .T_ACC_NAME.Text = DS.Tables(1)(0)(1)
                End If

                If DS.Tables(3).Rows.Count > 0 Then
                    ' The amount is formatted to P_DEC_AMT_FOR decimals, the same precision used
                    ' for foreign-currency amounts elsewhere in this form.
                    .T_AMT.T_1.Text = ToDoubleFormat(DS.Tables(3)(0)(0), P_DEC_AMT_FOR)
                End If

                .C_TYPE.SelectedItem = "AP-DN"
                .M_SAVE.Tag = ""
                .T_ID.Text = "***NEW***"
                .L_CUS.Text = "Vendor ID"
                .T_CUS.Text = T_VEN.Text.Trim
                .T_CUS_NAME.Text = T_VEN_NAME.Text.Trim
                .T_CLA.Text = T_CLA.Text.Trim
                .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim
                .T_CUR.Text = T_CUR.Text.Trim
                .T_AMT.T_2.Text = T_CUR.Text.Trim
                ' Type and vendor are locked so the refund stays tied to this vendor and to AP-DN.
                ' Delete, action, view and attach stay off because the refund is unsaved.
                EnableCtrl(False, .C_TYPE, .T_CUS, .B_CUS)
                EnableCtrl(False, .M_DELETE, .M_ACTION, .M_VIEW, .M_ATTACH)
                .MyCurrency(2)
                .Load_Press(T_VEN.Text.Trim, "***NEW***")
                ' The eight TAB keystrokes are queued before ShowDialog. They are processed only
                ' once the modal refund window has focus, so they move focus within that window.
                For I = 1 To 8
                    SendKeys.Send("{TAB}")
                Next
                ' Only OK triggers the reload. Cancel leaves this form as it was.
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the apply-document dialog, which takes this debit note's identity, currency, rates and
    ''' decimal settings as positional Param entries.
    ''' </summary>
    Sub Click_Apply()
        Try
            Dim Chk As Boolean
            Chk = MyEditVendor(0)
            If Chk = True Then Exit Sub
            Dim DS As DataSet
            Dim FRM As APP_DOC
            FRM = New APP_DOC
            With FRM
                ' Order matters: type tag, vendor, ID, currency, unrounded rate, amount decimals,
                ' functional decimals, rate decimals, then rate 2 rounded to P_DEC_RATE_FOR.
                .Param.Add("AP-DN")
                .Param.Add(T_VEN.Text.Trim)
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_AMT_FUN)
                .Param.Add(P_DEC_RATE_FOR)
                .Param.Add(ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))

                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                ' The name is appended only when present. For example, vendor "V01" with an empty
                ' name shows just "V01", not "V01 - ".
                .L_4.Text = T_VEN.Text.Trim & If(T_VEN_NAME.Text.Trim <> "", " - " & T_VEN_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)

                .T_CLA.Text = T_CLA.Text.Trim
                .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim

                .L_CUR1.Text = T_CUR.Text.Trim
                .L_CUR2.Text = T_CUR.Text.Trim
                .L_CUR3.Text = T_CUR.Text.Trim
                .L_CUR4.Text = T_CUR.Text.Trim
                .D_DATE.Value = D_DATE.Value

                ' Same defaults query as the refund. Here table 3 sets the amount to apply.
                DS = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AP-DN", "P2", T_VEN.Text.Trim, "P3", T_ID.Text.Trim)
                If DS.Tables(0).Rows.Count > 0 Then
                    .T_METH.Text = DS.Tables(0)(0)(0)
                End If
                If DS.Tables(1).Rows.Count > 0 Then
                    .T_ACC.Text = DS.Tables(1)(0)(0)
                    .T_ACC_NAME.Text = DS.Tables(1)(0)(1)
                End If

                ' If no default amount row comes back, the full document total is offered instead.
                ' For example, a total of 250 with an empty table 3 shows 250.00 at two decimals.
                If DS.Tables(3).Rows.Count > 0 Then
                    .L_9.Text = ToDoubleFormat(DS.Tables(3)(0)(0), P_DEC_AMT_FOR)
                Else
                    .L_9.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                End If

                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If

            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads an existing debit note picked from a dialog, then turns it into the content of the
    ''' document being edited.
    ''' </summary>
    Sub Click_Copy_From()
        Try
            ' The ID is captured before loading, because the B_N click below replaces T_ID with
            ' the chosen note's ID.
            Dim Old_ID As String = T_ID.Text.Trim
            Dim FRM As DIALOG
            FRM = New DIALOG

            With FRM
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_DN"
                .Pro_Param.Add("")
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ' Cell 0 of the selected row holds the ID passed to INDEX_NUM, so the B_N
                    ' click loads that note.
                    Dim Row As DataGridViewRow = .dgv.SelectedRows.Item(0)
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", Row.Cells(0).Value, "")
                    B_N.PerformClick()
                    ' If the original ID already exists in dorvolio_ap_dn, the ID is restored and
                    ' the Save tag is set, so the copied content goes into that record. Otherwise
                    ' the form becomes a ***NEW*** document with an empty tag.
                    If Exist("dorvolio_ap_dn", "var_id", New Object() {"var_id", "=", Old_ID}, New String() {"debit note", Old_ID}, False) = True Then
                        M_SAVE.Tag = "Save"
                        T_ID.Text = Old_ID
                    Else
                        T_ID.Text = "***NEW***"
                        M_SAVE.Tag = ""
                    End If
                    ' The status and payment labels from the source note are cleared. ARR_INDEX(9)
                    ' is set to -1 so it no longer matches the loaded note.
                    ClearCtrl(New Control() {L_STATUS, L_PMT}, True)
                    ARR_INDEX(9) = -1
                    Enable(True)
                    EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_VIEW, M_T)
                    ' A copy carries no payments, so paid is zero and the balance equals the
                    ' total.
                    T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                    T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Turns the currently shown note into a new unsaved document with the same lines and amounts.
    ''' The reset steps are the same as at the end of Click_Copy_From.
    ''' </summary>
    Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl(New Control() {L_STATUS, L_PMT}, True)
        ARR_INDEX(9) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_VIEW, M_T)
        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim

    End Sub
    ''' <summary>
    ''' M_ACTION_1.Tag selects the path. "POST" posts an Open note; any other tag reposts an already
    ''' Posted note after rewriting its header and details.
    ''' </summary>
    Sub Click_Post()
        Try
            Dim D1, D2, D3, D4, D5, Rate As Double
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(CustomModule.FrmRep.AP, Permission.Post, UCase(Name)) = True Then Exit Sub
                ' The Exist call with the Open-status filter passes an empty message array, so
                ' posting silently stops when the note is not Open.
                If Exist("dorvolio_ap_dn", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = False Then Exit Sub
                If SysLockPeriod("debit note", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                If SysNegativeMsg("AP-DN", T_ID.Text.Trim, "POST") = True Then Exit Sub
                If Loading_Message(MSG_TYPE.MSG, MSG_KEY.POST, "debit note", T_ID.Text.Trim) = True Then
                    ' The -1 values for P3 to P7 are passed unchanged to the procedure; the ID and
                    ' UID identify the note and the user.
                    ExecuteProcedue("DORVOLIO_PRO_POST_AP_DN_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1, "P7", -1)
                    MyLog(ModuleType.AP, ActionType.POST, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.DONE, MSG_KEY.MSG, "Post")
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            Else
                ' Reposting also requires the hide-cost check, the lock-period check and
                ' Permission_Save for the current type with "REPOST".
                If MyPermission(CustomModule.FrmRep.AP, Permission.RePost, UCase(Name)) = True Then Exit Sub
                If MyPermissionHideCost() = True Then Exit Sub
                If SysLockPeriod("debit note", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                If Permission_Save(C_TYPE.Text.Trim, "REPOST") = True Then Exit Sub

                ' Reposting happens only while the stored status is Posted. Nothing runs
                ' otherwise.
                If Exist("dorvolio_ap_dn", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                    If Loading_Message(MSG_TYPE.MSG, MSG_KEY.REPOST, "debit note", T_ID.Text.Trim) = True Then
                        ' Tax is recalculated first, so the VAT and WHT boxes read below hold
                        ' current values.
                        Calculate_Tax()
                        ' A rate of zero or less is treated as 1, so functional amounts then equal
                        ' foreign amounts.
                        Rate = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                        ' Each functional amount is the foreign amount rounded to P_DEC_AMT_FOR,
                        ' times the rate, then rounded to P_DEC_AMT_FUN. For example, subtotal
                        ' 12.345 with 2 foreign decimals gives 12.35; times rate 4000 gives 49400.
                        D1 = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        D2 = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        D3 = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        D4 = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        D5 = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)
                        ' Detail rows are written before the header update and before
                        ' DORVOLIO_PRO_POST_AP_DN_2 runs, so both see the current lines.
                        Insert_Detail(T_ID.Text.Trim)
                        ' The header keeps the chosen dates but adds the current time of day. It
                        ' stores both the foreign amounts and the D1 to D5 functional amounts,
                        ' plus the discount and tax percentages from the hidden TXT_HIDE boxes.
                        UpdateTable("dorvolio_ap_dn", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_type", C_TYPE.Text.Trim,
                                                                                                             "var_venid", T_VEN.Text.Trim,
                                                                                                             "var_claid", T_CLA.Text.Trim,
                                                                                                             "var_term", T_TERM.Text.Trim,
                                                                                                             "var_ref", T_REF.Text.Trim,
                                                                                                             "var_desc", T_REM.Text.Trim,
                                                                                                             "var_modify", UID,
                                                                                                             "dat_modify", Now,
                                                                                                             "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                                                                                             "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay),
                                                                                                             "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR),
                                                                                                             "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS),
                                                                                                             "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR),
                                                                                                             "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS),
                                                                                                             "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR),
                                                                                                             "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS),
                                                                                                             "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                                                                                                             "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR),
                                                                                                             "var_cur", T_CUR.Text.Trim,
                                                                                                             "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim),
                                                                                                             "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                                                                                                             "dou_funsub", D1,
                                                                                                             "dou_fundisdol", D2,
                                                                                                             "dou_funtaxdol", D3,
                                                                                                             "dou_funtaxdol1", D4,
                                                                                                             "dou_funnet", D5})
                        ' Called only after the details and header are written, so the procedure
                        ' works from the rewritten record. P3 is 1 here, against the -1 values
                        ' used on first post.
                        ExecuteProcedue("DORVOLIO_PRO_POST_AP_DN_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                        MyLog(ModuleType.AP, ActionType.REPOST, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.DONE, MSG_KEY.MSG, "Repost")
                        ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception during either path is shown as an error message, and the form is not
            ' reloaded.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try

    End Sub


#End Region

#End Region

End Class
