' Saves, deletes, posts, reposts and previews a cash advance clearance record in the
' dorvolio_cb_cac table, using the values on the form. Most actions first call MyPermission and
' stop when it returns True. They then use Exist on var_status so that only Open records are
' modified, deleted or posted, and only Posted records are reposted or have their posting deleted.
' M_SAVE.Tag tells Click_Save whether to insert (empty) or update, and M_ACTION_1.Tag tells
' Click_Post whether to post or repost. After delete and the posting actions, ARR_INDEX for this
' form is set from INDEX_NUM and B_N is clicked, so its handler runs with that index.
Imports CustomClass.CustomModule
Imports Lib1
Partial Public Class CB_CAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public, so outside callers can also click it. The actions here click it last, after setting
    ''' ARR_INDEX(FrmRep.FrmCBCAC).
    ''' </summary>
    Public WithEvents B_N As System.Windows.Forms.Button
    ''' <summary>
    ''' Holds the exchange rate used for the functional amount. It is saved to dou_rate without
    ''' rounding, and a value of zero or below is replaced by 1 in that calculation.
    ''' </summary>
    Private WithEvents T_RATE1 As New System.Windows.Forms.TextBox
    Private WithEvents T_RATE2 As New System.Windows.Forms.TextBox

    ''' <summary>
    ''' Inserts a new header when M_SAVE.Tag is empty and updates the existing one otherwise. The
    ''' permission checked follows the same split: Add for a new record, Modify_ for an existing
    ''' one.
    ''' </summary>
    Sub Click_Save()
        Try
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.FrmPayment, Permission.Add, UCase(Me.Name)) Then
                    Exit Sub
                End If
            Else
                If MyPermission(FrmRep.FrmPayment, Permission.Modify_, UCase(Me.Name)) Then
                    Exit Sub
                End If
            End If
            ' Runs a second check on the selected type before any id is worked out or anything is
            ' written.
            If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub
            Dim TMP_VAR_ID As String = Nothing
            '---------CHECK IN CASE -----------
            If M_SAVE.Tag = "" Then
                ' When the id box still holds the placeholder, the id is built from DORVOLIO_FUN_PREFIX
                ' twice. The value from the call with 0 is checked for a duplicate first, and only
                ' the value from the call with 1 is saved.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    TMP_VAR_ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "CB-CAC", "P2", 0})
                    If Exist("dorvolio_cb_cac", "var_id", New Object() {"var_id", "=", TMP_VAR_ID}, New String() {"cash advance clearance", TMP_VAR_ID}, True) Then Exit Sub
                    TMP_VAR_ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "CB-CAC", "P2", 1})
                Else
                    ' A typed id is used as it is, but saving stops if that id already exists, so
                    ' a new save never overwrites another record.
                    TMP_VAR_ID = T_ID.Text.Trim
                    If Exist("dorvolio_cb_cac", "var_id", New Object() {"var_id", "=", TMP_VAR_ID}, New String() {"cash advance clearance", TMP_VAR_ID}, True) Then Exit Sub
                End If
            Else
                ' On an update the record must still be Open. If it has been posted or deleted
                ' since it was loaded, the lock message is shown and nothing is written.
                TMP_VAR_ID = T_ID.Text.Trim
                If Not Exist("dorvolio_cb_cac", "var_id", New Object() {"var_id", "=", TMP_VAR_ID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.Permission, MSG_KEY.LockCancel_2, New String() {"Cash Advance Clearance"}) : Exit Sub
                End If
            End If
            Dim Tmp_Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            Dim Tmp_Fun_Amt_Proper As Double = ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * Tmp_Rate, P_DEC_AMT_FUN)
            ' This second check of the tag must match the first one. The new-id branch above only
            ' sets TMP_VAR_ID for the insert path.
            If M_SAVE.Tag = "" Then
                ' The details are written under the id before the header row. On a new record this
                ' is the id from the call with 1.
                Insert_Detail(TMP_VAR_ID)
                ' dou_amt uses CDbl, which throws on empty or non-numeric text. That exception
                ' reaches the Catch at 96 after Insert_Detail has already run. dat_date is the
                ' picker's date with the current clock time added.
                InsertTable("dorvolio_cb_cac", New Object() {"var_id", TMP_VAR_ID,
                                                          "var_type", C_TYPE.Text.Trim,
                                                          "var_accid", T_ACC.Text.Trim,
                                                          "var_empid", T_EMP.Text.Trim,
                                                          "var_claid", T_CLA.Text.Trim,
                                                          "var_ref", T_REF.Text.Trim,
                                                          "var_desc", T_REM.Text.Trim,
                                                          "var_pmttype", T_METH.Text.Trim,
                                                          "var_pmtref", T_PMT_REF.Text.Trim,
                                                          "var_create", UID,
                                                          "dat_create", Now,
                                                          "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                                          "dou_amt", CDbl(T_CASH.T_1.Text.Trim),
                                                          "var_cur", T_CUR.Text.Trim,
                                                          "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim),
                                                          "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                                                          "dou_funamt", Tmp_Fun_Amt_Proper})
                ' Setting the tag moves later clicks onto the update path, so a second save
                ' updates this id rather than inserting again.
                M_SAVE.Tag = "SAVE"
                L_STATUS.Text = "Open"
                ' The generated id replaces the placeholder so that the log entry and later
                ' actions use the real id.
                T_ID.Text = TMP_VAR_ID
                MyLog(ModuleType.CashAdvanceClearance, ActionType.Adding, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Loading, MSG_KEY.SavingSuccess, New String() {"cash advance clearance", TMP_VAR_ID})
            Else
                If Not Exist("dorvolio_cb_cac", "var_id", New Object() {"var_id", "=", TMP_VAR_ID, "AND", "var_status", "=", "Open"}, New String() {"payment", TMP_VAR_ID}, False) Then
                    Loading_Message(MSG_TYPE.Permission, MSG_KEY.LockModify_2, New String() {"payment", TMP_VAR_ID}) : Exit Sub
                End If
                Insert_Detail(TMP_VAR_ID)
                ' The update overwrites the same columns as the insert. It sets var_modify and
                ' dat_modify in place of the create fields and leaves var_id and var_status
                ' unchanged.
                UpdateTable("dorvolio_cb_cac", New Object() {"var_id", "=", TMP_VAR_ID},
                                          New Object() {"var_type", C_TYPE.Text.Trim,
                                          "var_accid", T_ACC.Text.Trim,
                                          "var_empid", T_EMP.Text.Trim,
                                          "var_claid", T_CLA.Text.Trim,
                                          "var_ref", T_REF.Text.Trim,
                                          "var_desc", T_REM.Text.Trim,
                                          "var_pmttype", T_METH.Text.Trim,
                                          "var_pmtref", T_PMT_REF.Text.Trim,
                                          "var_modify", UID,
                                          "dat_modify", Now,
                                          "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                          "dou_amt", CDbl(T_CASH.T_1.Text.Trim),
                                          "var_cur", T_CUR.Text.Trim,
                                            "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim),
                                            "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                                            "dou_funamt", Tmp_Fun_Amt_Proper})
                MyLog(ModuleType.CashAdvanceClearance, ActionType.Modify, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Loading, MSG_KEY.ModifySuccess, New String() {"cash advance clearance", TMP_VAR_ID})
            End If
            ' Runs after either path succeeds. It is skipped when any check exits early or an
            ' exception is caught.
            RemoveZero() : MyStatus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Private, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Marks the record by setting var_status to Deleted rather than removing the row. This only
    ''' happens when the record is still Open and the user confirms the question.
    ''' </summary>
    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.FrmPayment, Permission.Delete_, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_cb_cac", "var_status", New Object() {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Deleting_2, New String() {"cash advance clearance", T_ID.Text.Trim}) Then
                    UpdateTable("dorvolio_cb_cac", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})
                    MyLog(ModuleType.CashAdvanceClearance, ActionType.Deleting, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Loading, MSG_KEY.DeletingSuccess, New String() {"cash advance clearance", T_ID.Text.Trim})
                    ' The position is looked up after the status change, and B_N's handler then
                    ' runs with it.
                    ARR_INDEX(FrmRep.FrmCBCAC) = INDEX_NUM("dorvolio_cb_cac", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Private, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Opens the report modally. It passes the id, type, employee, the fixed code CB-CAC and the
    ''' currency in that order in Param. There is no Try here, so an exception from the report goes
    ''' to the caller.
    ''' </summary>
    Sub Click_Preview()
        If MyPermission(FrmRep.FrmPayment, Permission.Preview, UCase(Me.Name)) Then Exit Sub
        Dim _Form As New Rep1.RPT_CB_CAR
        With _Form
            .Text = "Cash Advance Clearance" : .Param.Add(T_ID.Text.Trim) : .Param.Add(C_TYPE.Text.Trim) : .Param.Add(T_EMP.Text.Trim) : .Param.Add("CB-CAC") : .Param.Add(T_CUR.Text.Trim) : .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Does nothing without a current grid cell. Otherwise it passes the header id and the first
    ''' cell of the current row to the dialog procedure.
    ''' </summary>
    Sub Click_PurchaseInvoice()
        If IsNothing(DGV.CurrentCell) Then Exit Sub
        Dim Tmp_VarID As String = NullOK(DGV.Rows(DGV.CurrentCell.RowIndex).Cells(0).Value)
        Dim FRM_DIALOG As New CustomClass.DIALOG
        With FRM_DIALOG : .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN_CB_CAC" : .Pro_Param.Add(T_ID.Text.Trim) : .Pro_Param.Add(Tmp_VarID)
            .ShowDialog()
            ' OK opens the invoice selected in the dialog, Yes starts a new purchase invoice, and
            ' any other result does nothing.
            Select Case .DialogResult
                Case Windows.Forms.DialogResult.OK : Dim SelectedRow As DataGridViewRow = .dgv.SelectedRows(0)
                    If MyPermission(FrmRep.FrmPayment, Permission.List_View, "AP_IN") Then Exit Sub
                    ' Reuses an open AP_IN child form when GetChild finds one, and creates a new
                    ' one otherwise. Either way it is shown under F.
                    Dim Tmp_FORM As System.Windows.Forms.Form = GetChild("AP_IN", "AP_IN") : Dim _Form As AP_IN = Nothing : If IsNothing(Tmp_FORM) Then _Form = New AP_IN() Else _Form = Tmp_FORM
                    ' The dialog's first selected row supplies the invoice id for INDEX_NUM, and
                    ' clicking that form's B_N runs its handler with the new index.
                    With _Form : .BringToFront() : .MdiParent = F : .Show() : .WindowState = Windows.Forms.FormWindowState.Normal : ARR_INDEX(FrmRep.FrmAPIN) = INDEX_NUM("dorvolio_ap_in", SelectedRow.Cells(0).Value, "") : .B_N.PerformClick() : End With
                Case Windows.Forms.DialogResult.Yes : MyAddNewPurchaseInvoice()
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Posts an Open record when M_ACTION_1.Tag is POST. Any other tag takes the repost branch,
    ''' which needs a Posted record.
    ''' </summary>
    Sub Click_Post()
        Try
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.FrmPayment, Permission.Posting, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_cb_cac", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    ' SysLockPeriod is checked against the record's date, and a True result stops
                    ' the action before the confirmation question.
                    If SysLockPeriod("cash advance clearance", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.Posting_2, New String() {"cash advance clearance", T_ID.Text.Trim}) Then
                        ' Posting calls the procedure once and writes nothing else from the
                        ' screen. Header and detail edits must be saved first through Click_Save.
                        ExecuteProcedue("DORVOLIO_PRO_POST_CB_CAC_1", New Object() {"P1", T_ID.Text.Trim, "P2", UID, "P3", -1})
                        MyLog(ModuleType.CashAdvanceClearance, ActionType.Posting, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Loading, MSG_KEY.PostingSuccess, New String() {"Post"})
                        ARR_INDEX(FrmRep.FrmCBCAC) = INDEX_NUM("dorvolio_cb_cac", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            Else
                If MyPermission(FrmRep.FrmPayment, Permission.Repost, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_cb_cac", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("cash advance clearance", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    ' Repost rewrites the record from the screen, so it repeats the type check
                    ' that Click_Save makes before writing.
                    If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.Reposting_2, New String() {"cash advance clearance", T_ID.Text.Trim}) Then
                        ' This runs before the details and header are rewritten from the screen.
                        ' DORVOLIO_PRO_POST_CB_CAC_2 then reposts using the rewritten values.
                        ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", New Object() {"P1", "CB-CAC", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})
                        Dim Tmp_Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                        Dim Tmp_Fun_Amt_Proper As Double = ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * Tmp_Rate, P_DEC_AMT_FUN)
                        Insert_Detail(T_ID.Text.Trim)
                        UpdateTable("dorvolio_cb_cac", New Object() {"var_id", "=", T_ID.Text.Trim},
                                                            New Object() {"var_type", C_TYPE.Text.Trim,
                                                            "var_accid", T_ACC.Text.Trim,
                                                            "var_empid", T_EMP.Text.Trim,
                                                            "var_claid", T_CLA.Text.Trim,
                                                            "var_ref", T_REF.Text.Trim,
                                                            "var_desc", T_REM.Text.Trim,
                                                            "var_pmttype", T_METH.Text.Trim,
                                                            "var_pmtref", T_PMT_REF.Text.Trim,
                                                            "var_modify", UID,
                                                            "dat_modify", Now,
                                                            "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                                            "dou_amt", CDbl(T_CASH.T_1.Text.Trim),
                                                            "var_cur", T_CUR.Text.Trim,
                                                            "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim),
                                                            "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                                                            "dou_funamt", Tmp_Fun_Amt_Proper})
                        ' The same procedure is called here with 1 and when deleting a posted
                        ' record with 0. Posting from Open calls DORVOLIO_PRO_POST_CB_CAC_1 with -1
                        ' instead.
                        ExecuteProcedue("DORVOLIO_PRO_POST_CB_CAC_2", New Object() {"P1", T_ID.Text.Trim, "P2", UID, "P3", 1})
                        MyLog(ModuleType.CashAdvanceClearance, ActionType.Reposting, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Loading, MSG_KEY.PostingSuccess, New String() {"Repost"})
                        ARR_INDEX(FrmRep.FrmCBCAC) = INDEX_NUM("dorvolio_cb_cac", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Private, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Only acts on a Posted record within an open period. It asks for confirmation and then calls
    ''' the posting procedure with 0, leaving header and detail rows as they are.
    ''' </summary>
    Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.FrmPayment, Permission.Post_Delete, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_cb_cac", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If SysLockPeriod("cash advance clearance", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete_Posted_2, New String() {"cash advance clearance", T_ID.Text.Trim}) Then
                    ExecuteProcedue("DORVOLIO_PRO_POST_CB_CAC_2", New Object() {"P1", T_ID.Text.Trim, "P2", UID, "P3", 0})
                    MyLog(ModuleType.CashAdvanceClearance, ActionType.Post_Deleting, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Loading, MSG_KEY.PostingSuccess, New String() {"Delete Posted Transaction"})
                    ARR_INDEX(FrmRep.FrmCBCAC) = INDEX_NUM("dorvolio_cb_cac", T_ID.Text.Trim, "")
                    ' B_N's handler runs with the index found for this id, as after delete, post
                    ' and repost.
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Private, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
End Class
