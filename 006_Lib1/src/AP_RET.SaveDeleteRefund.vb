' Saves, deletes, previews and refunds a purchase return on the AP_RET form, and each entry point
' ends early when a permission check returns True. Click_Save takes add or edit mode from
' M_SAVE.Tag, where empty means add. It then settles the document ID, recalculates tax, turns the
' foreign totals into functional amounts with the rate, writes the detail and then the header, and
' reruns the payment-status procedure. Click_Delete marks the return, and at most one linked open
' payment, as Deleted, and Click_Refund opens a prefilled AP_RF dialog. Each path that changes
' data ends by setting ARR_INDEX(8) from INDEX_NUM for the current ID and clicking B_N.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports CustomClass.CustomModule
Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    Public Sub Click_Save()
        Try
            ' An empty Tag means the record has never been saved, so the ADD permission applies;
            ' after a successful add the tag becomes "SAVE" and later saves take the edit branch.
            If M_SAVE.Tag = "" Then

                If MyPermission(FrmRep.F1, Permission.ADD, UCase(Name)) = True Then Exit Sub

            Else

                If MyPermission(FrmRep.F1, Permission.EDIT, UCase(Name)) = True Then Exit Sub
                ' Only edits also pass through MyPermissionHideCost; adds skip it.
                If MyPermissionHideCost() = True Then Exit Sub
            End If

            ' Permission_Save is checked against the selected type in both modes.
            If Permission_Save(C_TYPE.Text.Trim, "SAVE") = True Then Exit Sub
            Dim ID As String = Nothing
            If M_SAVE.Tag = "" Then
                '===
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' For the "***NEW***" placeholder the prefix function is called with P2 = 0 to
                    ' get a candidate ID, which must not exist yet; a second call with P2 = 1
                    ' gives the ID that is saved.
                    ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AP-RET", "P2", 0})
                    If Exist("dorvolio_ap_ret", "var_id", New Object() {"var_id", "=", ID}, {"purchase return", ID}, True) = True Then Exit Sub
                    ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AP-RET", "P2", 1})
                Else
                    ' A typed-in ID is used as entered, but the save stops if a return with that
                    ' ID already exists.
                    ID = T_ID.Text.Trim
                    If Exist("dorvolio_ap_ret", "var_id", New Object() {"var_id", "=", ID}, {"purchase return", ID}, True) = True Then Exit Sub
                End If


            Else
                ID = T_ID.Text.Trim
                ' When editing, the row must still exist with status Open, so a return deleted or
                ' moved out of Open meanwhile is reported as gone and is never overwritten.
                If Exist("dorvolio_ap_ret", "var_id", New Object() {"var_id", "=", ID, "AND", "var_status", "=", "Open"}) = False Then
                    Loading_Message(MSG_TYPE.WARN, MSG_KEY.No_Longer_Exists, "Purchase Return")
                    Exit Sub
                End If
            End If
            '============================CAL TAX=======================

            Call Calculate_Tax()
            '=============================ROUND=========================
            Dim P_DOU_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            ' Each total is first rounded to foreign precision, then multiplied by the rate, then
            ' rounded to functional precision; a rate that is not above zero counts as 1, e.g.
            ' subtotal 12.50 at rate 4000 gives 50000, while at rate 0 it stays 12.50.
            Dim DOU_FUNSUB As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * P_DOU_RATE, P_DEC_AMT_FUN)
            Dim DOU_FUNDISC As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * P_DOU_RATE, P_DEC_AMT_FUN)
            Dim DOU_FUNTAX As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_DOU_RATE, P_DEC_AMT_FUN)
            Dim DOU_FUNWHT As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_DOU_RATE, P_DEC_AMT_FUN)
            Dim DOU_FUNNET As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * P_DOU_RATE, P_DEC_AMT_FUN)
            '============================
            If M_SAVE.Tag = "" Then


                ' Insert_Detail gets the final ID before the header row is written, so the lines
                ' and the header share it.
                Insert_Detail(ID)
                ' The header keeps the foreign amounts, the percentages from TXT_HIDE(0) to
                ' TXT_HIDE(2) at P_DEC_PER_SYS, both rates and the functional amounts above;
                ' dat_date and dat_due join the picked date to the current time of day.
                InsertTable("dorvolio_ap_ret", _
                       "var_id", ID, _
                       "var_type", C_TYPE.Text.Trim, _
                       "var_venid", T_VEN.Text.Trim, _
                       "var_claid", T_CLA.Text.Trim, _
                       "var_term", T_TERM.Text.Trim, _
                       "var_ref", T_REF.Text.Trim, _
                       "var_desc", T_REM.Text.Trim, _
                       "var_create", UID, _
                       "dat_create", Now, _
                       "dat_date", CDate(D_DATE.Value.Date).Add(Now.TimeOfDay),
                       "dat_due", CDate(D_DUE.Value.Date).Add(Now.TimeOfDay), _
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
                           "dou_funsub", DOU_FUNSUB, _
                           "dou_fundisdol", DOU_FUNDISC, _
                           "dou_funtaxdol", DOU_FUNTAX, _
                           "dou_funtaxdol1", DOU_FUNWHT, _
                           "dou_funnet", DOU_FUNNET, _
                            "var_po", T_PO.Text.Trim)
                ' The form moves into the saved state: status Open, tag "SAVE" and T_ID showing
                ' the real ID, so the log and the steps after it use the real ID, not the
                ' placeholder.
                L_STATUS.Text = "Open"
                M_SAVE.Tag = "SAVE"
                T_ID.Text = ID
                MyLog(ModuleType.AP, ActionType.Add, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Saved, "purchase return", ID)
            Else

                Insert_Detail(ID)
                ' The update writes the same columns as the insert, but with var_modify and
                ' dat_modify in place of the create fields, and it leaves var_status unchanged.
                UpdateTable("dorvolio_ap_ret", _
                            New Object() {"var_id", "=", ID}, _
                            New Object() {"var_type", C_TYPE.Text.Trim, _
                           "var_venid", T_VEN.Text.Trim, _
                           "var_claid", T_CLA.Text.Trim, _
                           "var_term", T_TERM.Text.Trim, _
                           "var_ref", T_REF.Text.Trim, _
                           "var_desc", T_REM.Text.Trim, _
                           "var_modify", UID, _
                           "dat_modify", Now, _
                           "dat_date", CDate(D_DATE.Value.Date).Add(Now.TimeOfDay),
                           "dat_due", CDate(D_DUE.Value.Date).Add(Now.TimeOfDay), _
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
                           "dou_funsub", DOU_FUNSUB, _
                           "dou_fundisdol", DOU_FUNDISC, _
                           "dou_funtaxdol", DOU_FUNTAX, _
                           "dou_funtaxdol1", DOU_FUNWHT, _
                           "dou_funnet", DOU_FUNNET, _
                           "var_po", T_PO.Text.Trim})

                MyLog(ModuleType.AP, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.UPDATE_SUCCESS, "purchase return", ID)
            End If
            ' Runs after both add and edit, using T_ID, which now holds the saved ID.
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", New Object() {"P1", "AP-RET", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})
            ' ARR_INDEX(8) must be set before B_N is clicked; the same pair ends delete and
            ' refund.
            ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", T_ID.Text.Trim)
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.S, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    '============================================================================================================================
    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.F1, Permission.DELETE, UCase(Name)) = True Then Exit Sub
            If MyPermissionHideCost() = True Then Exit Sub
            ' Only an Open return can be deleted; for any other status the method ends with no
            ' message.
            If Exist("dorvolio_ap_ret", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}) = True Then
                If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.CONFIRM_DELETE, "purchase return", T_ID.Text.Trim) = True Then
                    ' Finds payments with status Open and tin_paid = 2 whose application lines
                    ' point to this return as a Purchase Return document.
                    Dim TB As DataTable = GetTable("dorvolio_ap_py_app T1 LEFT JOIN dorvolio_ap_py T2 ON T1.var_id = T2.var_id", "T1.var_id", Nothing, _
                    New Object() {"T2.var_status", "=", "Open", "AND", "T1.var_doctype", "=", "Purchase Return", "AND", "T1.var_docid", "=", T_ID.Text.Trim, "AND", "T2.tin_paid", "=", 2})
                    ' Only the payment in the first row found is marked Deleted, even if more rows
                    ' matched.
                    If TB.Rows.Count > 0 Then UpdateTable("dorvolio_ap_py", New Object() {"var_id", "=", TB(0)(0)}, New Object() {"var_status", "Deleted"})
                    ' Deletion only sets the status; no rows are removed, so the payment-status
                    ' procedure below still finds the return.
                    UpdateTable("dorvolio_ap_ret", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", New Object() {"P1", "AP-RET", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})
                    MyLog(ModuleType.AP, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.DELETE_SUCCESS, "purchase return", T_ID.Text.Trim)
                    ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.S, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    Public Sub Click_Preview()
        If MyPermission(FrmRep.F1, Permission.PREVIEW, UCase(Name)) = True Then Exit Sub
        If MyPermissionHideCost() = True Then Exit Sub
        ' The report gets five parameters in this fixed order: ID, type, vendor, "AP-RET",
        ' currency.
        With New Rep1.RPT_IN
            .Text = "Purchase Return"
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_VEN.Text.Trim)
            .Param.Add("AP-RET")
            .Param.Add(T_CUR.Text.Trim)
            .ShowDialog()
        End With
    End Sub
    Public Sub Click_Refund()
        Try
            ' Needs VIEW permission on AP_RF, not on this form, and then the MyEditVendor(0)
            ' check.
            If MyPermission(FrmRep.F1, Permission.VIEW, "AP_RF") = True Then Exit Sub
            If MyEditVendor(0) = True Then Exit Sub
            ' Any open AP_RF child form is closed first, so only the new dialog is in use.
            Dim FRM_CHILD As Form = GetChild("AP_RF", "AP_RF")
            If Not IsNothing(FRM_CHILD) Then FRM_CHILD.Close()
            Dim FRM As New AP_RF
            With FRM
                .MinimizeBox = False
                .MaximizeBox = False
                .StartPosition = FormStartPosition.CenterScreen
                ' Reads result sets 0, 1 and 3 of the procedure for method, account ID and name,
                ' and amount; set 2 is not used, and each field is filled only when its set has
                ' rows.
                Dim DR As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", New Object() {"P1", "AP-RET", "P2", T_VEN.Text.Trim, "P3", T_ID.Text.Trim})
                If DR.Tables(0).Rows.Count > 0 Then .T_METH.Text = DR.Tables(0)(0)(0)
                If DR.Tables(1).Rows.Count > 0 Then .T_ACC.Text = DR.Tables(1)(0)(0) : .T_ACC_NAME.Text = DR.Tables(1)(0)(1)
                If DR.Tables(3).Rows.Count > 0 Then .T_AMT.T_1.Text = ToDoubleFormat(DR.Tables(3)(0)(0), P_DEC_AMT_FOR)

                ' Prefilled as a new AP-RET refund for this vendor, class and currency; the type
                ' and vendor controls and the delete, action, view and attach menus are disabled.
                .C_TYPE.SelectedItem = "AP-RET"
                .M_SAVE.Tag = ""
                .T_ID.Text = "***NEW***"
                .L_CUS.Text = "Vendor ID"
                .T_CUS.Text = T_VEN.Text.Trim
                .T_CUS_NAME.Text = T_VEN_NAME.Text.Trim
                .T_CLA.Text = T_CLA.Text.Trim
                .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim
                .T_CUR.Text = T_CUR.Text.Trim
                .T_AMT.T_2.Text = T_CUR.Text.Trim

                EnableCtrl(False, .C_TYPE, .T_CUS, .B_CUS)
                EnableCtrl(False, .M_DELETE, .M_ACTION, .M_VIEW, .M_ATTACH)
                .MyCurrency(2)
                ' Queues eight Tab keystrokes, which are handled once the modal dialog below
                ' starts processing input.
                For i As Integer = 1 To 8
                    SendKeys.Send("{TAB}")
                Next
                ' Only an OK result refreshes this form; any other result leaves it as it was.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End With

        Catch ex As Exception
            Loading_Message(MSG_TYPE.S, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
End Class
