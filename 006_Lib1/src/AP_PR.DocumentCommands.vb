' Handles the menu commands of a purchase-request form: starting a new document, saving it as an
' insert or an update, marking it deleted, previewing its report, copying from or to another
' request, and toggling it between open and cancelled. An empty M_SAVE.Tag means the form holds an
' unsaved document, and T_ID shows "***NEW***" until an id is assigned. ARR_INDEX(5) holds the
' record position; save, delete and copy-from set it with INDEX_NUM and then click B_N. Amounts
' are stored both in the document currency and as functional amounts multiplied by the first rate.
Imports CustomClass
Imports CustomClass.CustomModule
Imports Rep1

Partial Public Class AP_PR
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    Public Sub Click_New()
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."
        L_VAT.Text = "VAT"
        L_WHT.Text = "WHT"

        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        M_MARK.Text = "Mark As Closed"
        BTN_GRID.Visible = False

        ' -1 means the form is not on a stored record; the copy commands set the same value after
        ' leaving a loaded record.
        ARR_INDEX(5) = -1

        EnableCtrl(False, {M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH, M_TST})
        MyCurrency(1)
        ' The default VAT is applied only when it is positive. TXT_HIDE(1) holds the tax
        ' percentage that Click_Save stores as dou_taxper.
        If System_DefaultVAT > 0 Then
            TXT_HIDE(1).Text = System_DefaultVAT
            L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
        End If
    End Sub
    Public Sub Click_Save()
        Try
            ' MyPermission returning True stops the save. An empty tag is checked against the ADD
            ' permission and anything else against EDIT.
            If Me.M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.AP_PMT, Permission.ADD, UCase(Me.Name)) Then Return
            Else
                If MyPermission(FrmRep.AP_PMT, Permission.EDIT, UCase(Me.Name)) Then Return
            End If
            If Permission_Save(C_TYPE.Text.Trim) Then Return

            Dim P_ID As String = Nothing
            If Me.M_SAVE.Tag = "" Then
                ' The id that is checked and the id that is saved come from two prefix calls that
                ' differ only in P2 (0, then 1).
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    P_ID = GetFunction("DORVOLIO_FUN_PREFIX", {"P1", "AP-PR", "P2", 0})
                    If Exist("dorvolio_ap_pr", "var_id", {"var_id", "=", P_ID}, {"purchase request", P_ID}, True) Then Return
                    P_ID = GetFunction("DORVOLIO_FUN_PREFIX", {"P1", "AP-PR", "P2", 1})
                Else
                    ' An id typed by the user is used as given but must not already exist.
                    P_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ap_pr", "var_id", {"var_id", "=", P_ID}, {"purchase request", P_ID}, True) Then Return
                End If
            Else
                P_ID = T_ID.Text.Trim
                ' An update needs a row in one of these four statuses, so a request whose status
                ' is "Deleted" is reported as missing and is not overwritten.
                If Not Exist("dorvolio_ap_pr", "var_id", {"var_id", "=", P_ID, "AND", "var_status", "IN", New String() {"Open", "Cancelled", "Partially Received", "Fully Received"}}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.WAR, MSG_KEY.UPDATE_NOT_EXIST, {"Purchase Request"})
                    Return
                End If
            End If
            ' Taxes are recalculated first so the totals read below match the current inputs.
            Calculate_Tax()
            ' A rate of zero or less falls back to 1. With subtotal 100.00 and rate 0, the
            ' functional subtotal is 100; with rate 4100 it is 410000. Each value is rounded to
            ' foreign decimals before multiplying and to functional decimals after.
            Dim P_RATE1 As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            Dim P_FUN_SUB As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE1, P_DEC_AMT_FUN)
            Dim P_FUN_DIS As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE1, P_DEC_AMT_FUN)
            Dim P_FUN_VAT As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE1, P_DEC_AMT_FUN)
            Dim P_FUN_WHT As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE1, P_DEC_AMT_FUN)
            Dim P_FUN_NET As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE1, P_DEC_AMT_FUN)

            If Me.M_SAVE.Tag = "" Then
                ' Detail lines are written before the header on both paths.
                Insert_Detail(P_ID)
                ' Both dat_date and dat_due take the chosen date plus the current time of day;
                ' term and shipping fields are stored blank.
                InsertTable("dorvolio_ap_pr", _
                     {"var_id", P_ID, "var_type", C_TYPE.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_term", "", "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, _
                      "var_create", UID, "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DATE.Value.Date.Add(Now.TimeOfDay), "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), _
                      "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                      "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                      "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                      "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                      "var_shipid", "", "var_shipaddr", "", _
                      "dou_funsub", P_FUN_SUB, "dou_fundisdol", P_FUN_DIS, "dou_funtaxdol", P_FUN_VAT, "dou_funtaxdol1", P_FUN_WHT, "dou_funnet", P_FUN_NET})

                'UPDATE FORM
                L_STATUS.Text = "Open"
                ' Setting the tag sends the next save down the update path for the same id.
                Me.M_SAVE.Tag = "SAVE"
                T_ID.Text = P_ID
                MyLog(ModuleType.TRAN, ActionType.ADD, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.MSG, MSG_KEY.ADD, {"purchase request", P_ID})
            Else
                Insert_Detail(P_ID)
                UpdateTable("dorvolio_ap_pr", {"var_id", "=", P_ID}, _
                 {"var_type", C_TYPE.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_term", "", "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, _
                  "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DATE.Value.Date.Add(Now.TimeOfDay), "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), _
                  "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), _
                  "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                  "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                  "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                 "var_shipid", "", "var_shipaddr", "", _
                  "dou_funsub", P_FUN_SUB, "dou_fundisdol", P_FUN_DIS, "dou_funtaxdol", P_FUN_VAT, "dou_funtaxdol1", P_FUN_WHT, "dou_funnet", P_FUN_NET})
                'UPDATE FORM
                MyLog(ModuleType.TRAN, ActionType.EDIT, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.MSG, MSG_KEY.EDIT, {"purchase request", P_ID})
            End If

            ' Runs after either path, with the saved id and currency.
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS_1", {"P1", "AP-PR", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})

            ' Finds the saved record's position and clicks B_N with that position set.
            ARR_INDEX(5) = INDEX_NUM("dorvolio_ap_pr", P_ID, "")
            B_N.PerformClick()
        Catch ex As Exception
            ' Errors are shown as a message and not rethrown, so rows written before the failure
            ' stay written.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR_GENERAL, {ex.Message})
        End Try
    End Sub

    Public Sub Click_Delete()
        Try
            ' Deletion only sets var_status to "Deleted". It needs the DEL permission, a row in
            ' one of the four live statuses, and the user's confirmation.
            If MyPermission(FrmRep.AP_PMT, Permission.DEL, UCase(Me.Name)) Then Return
            If Exist("dorvolio_ap_pr", "var_status", {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "IN", _
                                             New String() {"Open", "Cancelled", "Partially Received", "Fully Received"}}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.IS_DELETE, {"purchase request", T_ID.Text.Trim}) Then
                    UpdateTable("dorvolio_ap_pr", {"var_id", "=", T_ID.Text.Trim}, {"var_status", "Deleted"})
                    MyLog(ModuleType.TRAN, ActionType.DEL, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.MSG, MSG_KEY.DEL, {"purchase request", T_ID.Text.Trim})
                    ' Repositions by the deleted id and clicks B_N, as Click_Save does.
                    ARR_INDEX(5) = INDEX_NUM("dorvolio_ap_pr", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR_GENERAL, {ex.Message})
        End Try
    End Sub


    Public Sub Click_Preview()
        If MyPermission(FrmRep.AP_PMT, Permission.PRINT, UCase(Me.Name)) Then Return
        ' The report gets five parameters in a fixed order: id, type, employee, the "AP-PR" module
        ' code, and currency.
        With New Rep1.RPT_IN
            .Text = "Purchase Request"
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_EMP.Text.Trim)
            .Param.Add("AP-PR")
            .Param.Add(T_CUR.Text.Trim)
            .ShowDialog()
        End With
    End Sub
    Public Sub Click_Copy_From()
        ' The current id is kept because loading the source record replaces T_ID.
        Dim P_INTERSECT As String = T_ID.Text.Trim
        With New DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PR"
            .Pro_Param.Add("")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The first selected row is used, and its first cell is passed to INDEX_NUM as the
                ' record id.
                Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                ARR_INDEX(5) = INDEX_NUM("dorvolio_ap_pr", R.Cells(0).Value, "")
                B_N.PerformClick()
                ' If the remembered id exists, the form keeps the copied contents under that id in
                ' edit mode, so the next save overwrites that request. Otherwise the copy becomes
                ' a new document.
                If Exist("dorvolio_ap_pr", "var_id", {"var_id", "=", P_INTERSECT}, {"purchase request", P_INTERSECT}, False) Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = P_INTERSECT
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ' Status labels are cleared and payment figures reset: paid becomes 0 and the
                ' balance equals the copied total.
                ClearCtrl({L_STATUS, L_STATUS_PMT}, True)

                ARR_INDEX(5) = -1
                Enable(True)
                EnableCtrl(False, {M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH})
                T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Keeps the current contents but detaches them from the stored record, so the next save
    ''' inserts a new request.
    ''' </summary>
    Public Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl({L_STATUS, L_STATUS_PMT}, True)
        ARR_INDEX(5) = -1
        Enable(True)
        EnableCtrl(False, {M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH})
        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
    End Sub
    Public Sub Click_Mark()
        ' The filter excludes "Fully Received" rows, so for such a request DT is empty and nothing
        ' changes.
        Dim DT As DataTable = GetTable("dorvolio_ap_pr", "var_status", Nothing, _
                                       {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "<>", "Fully Received"}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            ' "Cancelled" goes back to "Open"; any other status found is set to "Cancelled".
            If DT(0)(0) = "Cancelled" Then
                UpdateTable("dorvolio_ap_pr", {"var_id", "=", T_ID.Text.Trim}, {"var_status", "Open"})
                L_STATUS.Text = "Open"
            Else
                UpdateTable("dorvolio_ap_pr", {"var_id", "=", T_ID.Text.Trim}, {"var_status", "Cancelled"})
                L_STATUS.Text = "Cancelled"
            End If
            ' Runs only when a status was changed.
            MyStatus()
        End If
    End Sub
End Class
