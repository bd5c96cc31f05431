#Region "Imports"

Imports CustomClass.CustomModule

#End Region

Partial Public Class CB_CAR
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

    Public Function Permission_Save() As Boolean
        If InvalidComboBox(C_TYPE, "Type") Then Return True
        If InvalidTextBoxDatabase(T_EMP, {"Employee"}, "dorvolio_mt_emp", "var_id", "var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0) Then
            Return True
        End If
        If InvalidTextBoxDatabase(T_ACC, {"Account"}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) Then
            Return True
        End If
        If T_METH.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        If InvalidTextBoxDatabase(T_ACC_PRE, {"Account"}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC_PRE.Text.Trim, "AND", "tin_inactive", "=", 0) Then
            Return True
        End If
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                Return True
            End If
        End If
        If MyDisallowMultiCurrency(Enum_People.Yes, T_CUR.Text.Trim, "'" & T_ACC.Text.Trim & "','" & T_ACC_PRE.Text.Trim & "'") Then Return True
        Dim DBL_T_AMT As Double = ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR)
        If DBL_T_AMT < 0 Then
            MsgBox("The amount cannot be negative.", MsgBoxStyle.Exclamation, AppMsg)
            T_RF.T_1.Focus() : T_RF.T_1.SelectAll() : Return True
        End If
        Dim DBL_TOTAL_CLEAR As Double
        Dim DT As DataTable = GetTable("dorvolio_cb_cac_det T1 LEFT JOIN dorvolio_cb_cac T2 ON T1.var_id = T2.var_id", "COALESCE(SUM(T1.dou_amount), 0)", Nothing, {"T1.var_doc", "=", T_ID.Text.Trim, "AND", "T2.var_status", "<>", "Deleted"}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            DBL_TOTAL_CLEAR = ToDouble(DT(0)(0), P_DEC_AMT_FOR)
            If DBL_TOTAL_CLEAR > 0 And DBL_TOTAL_CLEAR > DBL_T_AMT Then
                MsgBox("- Total Cash Advance Clearance : " & ToDoubleFormat(DBL_TOTAL_CLEAR, 2) _
                       & " is bigger than" & vbCrLf & "- Cash Advance Amount : " & ToDoubleFormat(DBL_T_AMT, 2) _
                       & vbCrLf & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                Return True
            End If
        End If
        If MyEditVendor(0) Then Return True
        Return False
    End Function

    Public Function MyEditVendor(Optional ByVal DEL As Integer = 0) As Boolean
        Dim DR As String = GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", "P1", "CB-CAR", "P2", T_ID.Text.Trim, "P3", T_EMP.Text.Trim, "P4", DEL)
        If DR <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & DR, MsgBoxStyle.Exclamation, AppMsg)
            Else
                MsgBox("You cannot change employee because it used in:" & vbNewLine & DR, MsgBoxStyle.Exclamation, AppMsg)
            End If
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub Calculate_Master()
        Dim DBL_RATE_TEMP As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        T_RF_FUN.T_1.Text = ToDoubleFormat((ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR) * DBL_RATE_TEMP), P_DEC_AMT_FUN)
    End Sub

#Region "Click"

    Public Sub Click_New()
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_VIEW, M_ATTACH, M_HISTORY, M_TST, M_T1)
        Clear()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = "" : M_ATTACH.Image = Nothing
        ARR_INDEX(OFFSET.CB_CAR) = -1
        C_TYPE.SelectedIndex = 0
        Me.MyCurrency(2)
    End Sub

    Public Sub Click_Save()
        If M_SAVE.Tag = "" Then
            If MyPermission(FrmRep.CB, 1, UCase(Me.Name)) Then Exit Sub
        Else
            If MyPermission(FrmRep.CB, 2, UCase(Me.Name)) Then Exit Sub
        End If
        If Permission_Save() Then Exit Sub
        Dim KEY As String
        If M_SAVE.Tag = "" Then
            If UCase(T_ID.Text.Trim) = "***NEW***" Then
                KEY = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "CB-CAR", "P2", 0)
                If Exist("dorvolio_cb_car", "var_id", {"var_id", "=", KEY}, {"cash advance request", KEY}, True) Then Exit Sub
                KEY = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "CB-CAR", "P2", 1)
            Else
                KEY = T_ID.Text.Trim
                If Exist("dorvolio_cb_car", "var_id", {"var_id", "=", KEY}, {"cash advance request", KEY}, True) Then Exit Sub
            End If
        Else
            KEY = T_ID.Text.Trim
            If Not Exist("dorvolio_cb_car", "var_id", {"var_id", "=", KEY, "AND", "var_status", "=", "Open"}, New String() {}, False) Then Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Longer_Exists, "Cash Advance Request") : Exit Sub
        End If
        Dim dblRate As Double = 1
        Dim DT As DataTable
        If Not IsNothing(DT) Then dblRate = If(DT.Rows.Count = 0, 1, ToDouble(DT(0)(1), P_DEC_RATE_FOR))
        Dim DBL_RATE, DBL_AMT_FOR, DBL_AMT_FUN As Double
        DBL_RATE = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        DBL_AMT_FOR = ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR)
        DBL_AMT_FUN = ToDouble((DBL_AMT_FOR * DBL_RATE), P_DEC_AMT_FUN)
        If M_SAVE.Tag = "" Then
            InsertTable("dorvolio_cb_car", "var_id", KEY, _
                        "var_type", C_TYPE.Text.Trim, _
                        "var_accid", T_ACC.Text.Trim, _
                        "var_preaccid", T_ACC_PRE.Text.Trim, _
                        "var_empid", T_EMP.Text.Trim, _
                        "var_claid", T_CLA.Text.Trim, _
                        "var_ref", T_REF.Text.Trim, _
                        "var_desc", T_DESC.Text.Trim, _
                        "var_pmttype", T_METH.Text.Trim, _
                        "var_pmtref", T_PMT_REF.Text.Trim, _
                        "var_create", UID, "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_amt", DBL_AMT_FOR, _
                        "var_cur", T_CUR.Text.Trim, _
                        "dou_rate", DBL_RATE, _
                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funamt", DBL_AMT_FUN)
            T_ID.Text = KEY
            M_SAVE.Tag = "Save"
            L_STATUS.Text = "Open"
            MyLog(ModuleType.CB_CAR, ActionType.Addition, T_ID.Text.Trim)
            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Saved, "cash advance request", KEY)
        Else
            UpdateTable("dorvolio_cb_car", {"var_id", "=", KEY}, _
                        "var_type", C_TYPE.Text.Trim, _
                        "var_accid", T_ACC.Text.Trim, _
                        "var_preaccid", T_ACC_PRE.Text.Trim, _
                        "var_empid", T_EMP.Text.Trim, _
                        "var_claid", T_CLA.Text.Trim, _
                        "var_ref", T_REF.Text.Trim, _
                        "var_desc", T_DESC.Text.Trim, _
                        "var_pmttype", T_METH.Text.Trim, _
                        "var_pmtref", T_PMT_REF.Text.Trim, _
                        "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_amt", DBL_AMT_FOR, _
                        "var_cur", T_CUR.Text.Trim, _
                        "dou_rate", DBL_RATE, _
                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funamt", DBL_AMT_FUN)
            MyLog(ModuleType.CB_CAR, ActionType.Edit, T_ID.Text.Trim)
            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.UPDATE_SUCCESS, "cash advance request", KEY)
        End If
        MyStatus()
        DR = Windows.Forms.DialogResult.OK
    End Sub

    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.CB, 0, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_cb_car", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.CONFIRM_DELETE, "cash advance request", T_ID.Text.Trim) Then
                    UpdateTable("dorvolio_cb_car", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Deleted")
                    MyLog(ModuleType.CB_CAR, ActionType.Deletion, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE.Information, MSG_KEY.DELETE_SUCCESS, "cash advance request", T_ID.Text.Trim)
                    L_STATUS.Text = "Deleted"
                    MyStatus()
                    DR = Windows.Forms.DialogResult.OK
                End If
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.Unknown, ex.Message)
        End Try
    End Sub

    Public Sub Click_Preview()
        If MyPermission(FrmRep.CB, 7, UCase(Me.Name)) Then
            Exit Sub
        Else
            With New Rep1.RPT_CB_CAR
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(C_TYPE.Text.Trim)
                .Param.Add(T_EMP.Text.Trim)
                .Param.Add("CB-CAR")
                .Param.Add(T_CUR.Text.Trim) : .ShowDialog()
            End With
        End If
    End Sub

    Public Sub Click_Copy_From()
        Dim CurrentId As String = T_ID.Text.Trim
        Dim CP As New CustomClass.DIALOG
        With CP
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                ARR_INDEX(OFFSET.CB_CAR) = INDEX_NUM("dorvolio_cb_car", ROW.Cells(0).Value, "")
                B_N.PerformClick()
                If Exist("dorvolio_cb_car", "var_id", {"var_id", "=", CurrentId}, {"cash advance request", CurrentId}, False) Then
                    M_SAVE.Tag = "Save" : T_ID.Text = CurrentId
                Else
                    T_ID.Text = "***NEW***" : M_SAVE.Tag = ""
                End If
                ClearCtrl({L_STATUS, L_STATUS_PMT}, True)
                ARR_INDEX(OFFSET.CB_CAR) = -1
                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
            End If
        End With
        CP.Dispose()
    End Sub

    Public Sub Click_Copy_To()
        T_ID.Text = "***NEW***" : M_SAVE.Tag = ""
        ClearCtrl({L_STATUS, L_STATUS_PMT}, True)
        ARR_INDEX(OFFSET.CB_CAR) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ATTACH, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
    End Sub

#End Region

End Class
