' Handles the toolbar actions of the AR quotation form: starting a new quotation, saving it as an
' insert or an update, soft-deleting, previewing, copying from another quotation or into a new
' one, and toggling its status. M_SAVE.Tag is the mode flag shared by these actions. An empty tag
' means the form holds an unsaved record, and any other value means a stored one. After a save,
' delete or copy, ARR_INDEX(12) is set from INDEX_NUM and B_N is clicked. The statuses "Open",
' "Close - Won" and "Close - Lost" decide whether a record can be updated or deleted.
Imports CustomClass
Imports Rep1
Partial Public Class AR_QUO
    Inherits Form

#Region "Main"
    ''' <summary>
    ''' Prepares the form for a fresh quotation: input is enabled, fields are cleared, and the
    ''' record is marked unsaved so that Click_Save inserts rather than updates.
    ''' </summary>
    Sub Click_New()
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."
        L_VAT.Text = "VAT"
        L_WHT.Text = "ST"
        ' An empty tag is the new-record flag that Click_Save checks both for permissions and for
        ' choosing the insert branch.
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        M_MARK.Text = "Mark As Closed"
        BTN_GRID.Visible = False
        ' -1 means no stored record is selected; Click_Save and Click_Delete later set it through
        ' INDEX_NUM.
        ARR_INDEX(12) = -1
        ' These items stay disabled because they act on a saved record, and there is none yet.
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH, M_TST)
        MyCurrency(1)
        MyLoadEmployee(T_EMP, T_EMP_NAME)
        ' A positive default VAT is written to TXT_HIDE(1), which Click_Save stores as dou_taxper,
        ' and shown in the label; for example, 10 gives "VAT (10%)". At zero or below, the label
        ' stays "VAT".
        If System_DefaultVAT > 0 Then
            TXT_HIDE(1).Text = System_DefaultVAT
            L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
        End If
    End Sub

    Sub Click_Save()
        Try
            ' A True result from MyPermission means the action is blocked. Add rights are checked
            ' for new records and edit rights for saved ones.
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.None, Permission.Add, UCase(Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.None, Permission.Edit, UCase(Name)) Then Exit Sub
            End If
            If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub
            Dim QUO As String = Nothing
            Dim RAMT As Double
            Dim VAR_FUN_DISC, VAR_FUN_VAT, VAR_FUN_WHT, VAR_FUN_SUBTOTAL, VAR_FUN_NETTOTAL As Double
            If M_SAVE.Tag = "" Then
                ' For a "***NEW***" id, the prefix function is called with P2 = 0 and the result
                ' is checked against existing ids. Only if there is no clash is it called again
                ' with P2 = 1, and that result becomes the id. A typed id is only checked for
                ' duplicates.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    QUO = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-QUO", "P2", 0)
                    If Exist("dorvolio_ar_quo", "var_id", {"var_id", "=", QUO}, {"quotation", QUO}, True) Then Exit Sub
                    QUO = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-QUO", "P2", 1)
                Else
                    QUO = T_ID.Text.Trim
                    If Exist("dorvolio_ar_quo", "var_id", {"var_id", "=", QUO}, {"quotation", QUO}, True) Then Exit Sub
                End If
            Else
                QUO = T_ID.Text.Trim
                ' A stored record is updated only while its status is one of these three;
                ' otherwise a warning is shown and nothing is written.
                Dim STATUS As String() = {"Open", "Close - Won", "Close - Lost"}
                If Not Exist("dorvolio_ar_quo", "var_id", {"var_id", "=", QUO, "AND", "var_status", "IN", STATUS}, {"quotation", QUO}, False) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.ExistData, {"Quotation"}) : Exit Sub
                End If
            End If
            ' Taxes are recalculated before the totals are read, so the stored amounts match the
            ' current lines.
            Calculate_Tax()
            ' A rate of zero or less falls back to 1, which makes the functional amounts equal the
            ' foreign ones.
            RAMT = IIf(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            ' Each functional amount rounds the foreign amount to P_DEC_AMT_FOR places, multiplies
            ' it by the rate, then rounds to P_DEC_AMT_FUN places. For example, 100.00 at rate
            ' 4100 gives 410000.
            VAR_FUN_SUBTOTAL = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * RAMT, P_DEC_AMT_FUN)
            VAR_FUN_DISC = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * RAMT, P_DEC_AMT_FUN)
            VAR_FUN_VAT = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * RAMT, P_DEC_AMT_FUN)
            VAR_FUN_WHT = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * RAMT, P_DEC_AMT_FUN)
            VAR_FUN_NETTOTAL = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * RAMT, P_DEC_AMT_FUN)
            If M_SAVE.Tag = "" Then
                ' Detail rows are written under QUO before the header, in both branches.
                Insert_Detail(QUO)
                ' Each date keeps the picked day but takes the current time of day. var_shipid is
                ' stored only when T_SA has text. Creation audit fields are set here, while the
                ' update branch writes modification fields instead.
                InsertTable("dorvolio_ar_quo",
                     "var_id", QUO,
                     "var_type", C_TYPE.Text.Trim,
                     "var_cusid", T_CUS.Text.Trim,
                     "var_empid", T_EMP.Text.Trim,
                     "var_claid", T_CLA.Text.Trim,
                     "var_pricecode", T_PRI_COD.Text.Trim,
                     "var_term", T_TERM.Text.Trim,
                     "var_ref", T_REF.Text.Trim,
                     "var_desc", T_REM.Text.Trim,
                     "var_create", UID,
                     "dat_create", Now,
                     "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                     "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay),
                     "dat_from", D_DF.Value.Date.Add(Now.TimeOfDay),
                     "dat_to", D_DT.Value.Date.Add(Now.TimeOfDay),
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
                     "var_shipid", IIf(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim),
                     "var_shipaddr", T_SA_NAME.Text.Trim,
                     "dou_funsub", VAR_FUN_SUBTOTAL,
                     "dou_fundisdol", VAR_FUN_DISC,
                     "dou_funtaxdol", VAR_FUN_VAT,
                     "dou_funtaxdol1", VAR_FUN_WHT,
                     "dou_funnet", VAR_FUN_NETTOTAL)
                ' After the insert the tag becomes non-empty, so saving again updates this record
                ' instead of inserting a second one.
                L_STATUS.Text = "Open"
                M_SAVE.Tag = "SAVE"
                T_ID.Text = QUO
                MyLog(ModuleType.AR_Quotation, ActionType.Add, Me.T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Success, {"quotation", QUO})
            Else
                Insert_Detail(QUO)
                ' Writes the same fields as the insert except the audit pair; var_status is left
                ' as it is.
                UpdateTable("dorvolio_ar_quo", {"var_id", "=", QUO},
                            "var_type", C_TYPE.Text.Trim,
                            "var_cusid", T_CUS.Text.Trim,
                            "var_empid", T_EMP.Text.Trim,
                            "var_claid", T_CLA.Text.Trim,
                            "var_pricecode", T_PRI_COD.Text.Trim,
                            "var_term", T_TERM.Text.Trim,
                            "var_ref", T_REF.Text.Trim,
                            "var_desc", T_REM.Text.Trim,
                            "var_modify", UID,
                            "dat_modify", Now,
                            "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                            "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay),
                            "dat_from", D_DF.Value.Date.Add(Now.TimeOfDay),
                            "dat_to", D_DT.Value.Date.Add(Now.TimeOfDay),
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
                            "var_shipid", IIf(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim),
                            "var_shipaddr", T_SA_NAME.Text.Trim,
                            "dou_funsub", VAR_FUN_SUBTOTAL,
                            "dou_fundisdol", VAR_FUN_DISC,
                            "dou_funtaxdol", VAR_FUN_VAT,
                            "dou_funtaxdol1", VAR_FUN_WHT,
                            "dou_funnet", VAR_FUN_NETTOTAL)
                MyLog(ModuleType.AR_Quotation, ActionType.Edit, Me.T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Update, {"quotation", QUO})
            End If
            ' Runs after both insert and update, passing the module code, the id and the currency.
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS_1", "P1", "AR-QUO", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
            ' The position is looked up from the saved id before B_N is clicked.
            ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", QUO, "")
            B_N.PerformClick()
        Catch ex As Exception
            ' Errors are only reported; steps already written before the failure, such as detail
            ' rows, are not rolled back here.
            Loading_Message(MSG_TYPE.Errors, MSG_KEY.None, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Soft delete: the row stays but its status becomes "Deleted", and only after confirmation.
    ''' Records not in one of the three live statuses, including already deleted ones, fail the
    ''' check, so nothing happens.
    ''' </summary>
    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.None, Permission.Delete, UCase(Name)) Then Exit Sub
            Dim STATUS As String() = {"Open", "Close - Won", "Close - Lost"}
            If Exist("dorvolio_ar_quo", "var_status", {"var_id", "=", Me.T_ID.Text.Trim, "AND", "var_status", "IN", STATUS}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Delete, MSG_KEY.Confirm, {"quotation", Me.T_ID.Text.Trim}) Then
                    UpdateTable("dorvolio_ar_quo", {"var_id", "=", Me.T_ID.Text.Trim}, "var_status", "Deleted")
                    MyLog(ModuleType.AR_Quotation, ActionType.Delete, Me.T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Delete, {"quotation", Me.T_ID.Text.Trim})
                    ' The position is looked up for the deleted id before B_N is clicked.
                    ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", Me.T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Errors, MSG_KEY.None, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Parameters are added in a fixed order: id, type, customer, the "AR-QUO" code, then currency.
    ''' </summary>
    Sub Click_Preview()
        If MyPermission(FrmRep.None, Permission.Preview, UCase(Name)) Then Exit Sub
        With New RPT_IN
            .Text = "Quotation"
            .Param.Add(Me.T_ID.Text.Trim)
            .Param.Add(Me.C_TYPE.Text.Trim)
            .Param.Add(Me.T_CUS.Text.Trim)
            .Param.Add("AR-QUO")
            .Param.Add(Me.T_CUR.Text.Trim)
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Loads a chosen quotation's contents into the form while keeping the current identity. The
    ''' current id is captured first so that it can be restored after the chosen row is loaded.
    ''' </summary>
    Sub Click_Copy_From()
        Dim QUO As String = Me.T_ID.Text.Trim
        With New DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_QUO"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Only the first selected row is used, and its first cell supplies the quotation
                ' id.
                Dim DR As DataGridViewRow = .dgv.SelectedRows.Item(0)
                ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", DR.Cells(0).Value, "")
                B_N.PerformClick()

                ' If the earlier id exists, the form stays in edit mode on it; otherwise it
                ' becomes a new unsaved quotation. Tag "Save" differs in case from "SAVE", but
                ' Click_Save only tests for empty, so both mean edit mode.
                If Exist("dorvolio_ar_quo", "var_id", {"var_id", "=", QUO}, {"quotation", QUO}, False) Then
                    M_SAVE.Tag = "Save" : T_ID.Text = QUO
                Else
                    T_ID.Text = "***NEW***" : M_SAVE.Tag = ""
                End If

                ' Status labels are cleared and the position reset so the copy carries nothing of
                ' the source record's state.
                ClearCtrl(New Control() {L_STATUS, L_STATUS_PMT}, True) : ARR_INDEX(12) = -1

                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH)

                ' Paid is zeroed and the balance set to the full total, since the copy has no
                ' payments of its own.
                T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns the current contents into a new unsaved quotation without clearing the lines, so the
    ''' next save inserts them under a fresh id.
    ''' </summary>
    Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl(New Control() {L_STATUS, L_STATUS_PMT}, True) : ARR_INDEX(12) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH)

        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
    End Sub

    Sub Click_Mark()
        ' The status is read only when the payment status is not "Fully Received"; for a fully
        ' received quotation no row returns and nothing changes.
        Dim dt As DataTable = GetTable("dorvolio_ar_quo", "var_status", Nothing, {"var_id", "=", T_ID.Text.Trim, "AND", "var_pmtstatus", "<>", "Fully Received"}, Nothing, Nothing)
        If dt.Rows.Count > 0 Then
            ' Toggles between "Open" and "Close - Lost". Any other status, such as "Close - Won",
            ' is set to "Open". MyStatus then runs in both cases.
            If (dt(0).Item(0) = "Open") Then
                UpdateTable("dorvolio_ar_quo", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Close - Lost")
                M_MARK.Text = "Mark As Open" : L_STATUS.Text = "Close - Lost"
            Else
                UpdateTable("dorvolio_ar_quo", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Open")
                M_MARK.Text = "Mark As Closed" : L_STATUS.Text = "Open"
            End If
            MyStatus()
        End If

    End Sub

#End Region


End Class
