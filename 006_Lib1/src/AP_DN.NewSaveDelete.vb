' Loads currency settings, resets the form, and creates, updates or soft-deletes the debit notes
' shown on it, through the shared procedure and table helpers. Click_New enables and clears the
' controls and then calls MyCurrency(1) so the home currency and its decimal counts are in place
' before any entry. Click_Save checks permissions, picks or validates the ID, recalculates tax and
' converts each foreign total to the functional currency. It then writes the detail rows and the
' dorvolio_ap_dn header. M_SAVE.Tag is the shared state: empty means a record not yet saved,
' "SAVE" means later saves update it. Save and delete both end by setting ARR_INDEX(9) and
' clicking B_N.
Imports CustomClass.CustomModule

Imports MySql.Data.MySqlClient
Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With P_ACTION 1 it loads the home currency at rate 1, with 2 it also takes both rates from
    ''' the row, and with any other value it keeps the typed rates and only refreshes decimals and
    ''' captions; if the procedure returns no rows nothing changes.
    ''' </summary>
    Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim dsCur As DataSet
        Dim drCur As DataRow
        Dim ArrPro(5) As Object
        ' Parameters go as name/value pairs: P1 currency code, P2 module "AP", P3 the document
        ' date as yyyy-MM-dd, so the row returned depends on the chosen date.
        ArrPro(0) = "P1" : ArrPro(1) = T_CUR.Text.Trim
        ArrPro(2) = "P2" : ArrPro(3) = "AP"
        ArrPro(4) = "P3" : ArrPro(5) = D_DATE.Value.Date.ToString("yyyy-MM-dd")
        dsCur = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", ArrPro)
        If dsCur.Tables(0).Rows.Count > 0 Then
            drCur = dsCur.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1 'Load Currency
                    P_DEC_QTY_FUN = drCur("C_DEC_QTY")
                    P_DEC_COST_FUN = drCur("C_DEC_UC")
                    P_DEC_AMT_FUN = drCur("C_DEC_AMT")
                    P_DEC_PER = drCur("C_DEC_PER")
                    '------------------------------------------------
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = drCur("C_CUR")
                    T_RATE1.Text = 1 : T_RATE2.Text = 1
                    ' Shows, for example, "Exchange Rate : 1 X = 1 X" where X is C_CUR from the
                    ' row.
                    L_RATE.Text = "Exchange Rate : 1 " & drCur("C_CUR") & " = 1 " & drCur("C_CUR")
                    ' T_TOTAL_FUN.T_2 keeps the home currency code; the Case Else branch reads it
                    ' back for the rate caption.
                    T_TOTAL_FUN.T_2.Text = drCur("C_CUR")
                Case Else 'When Change Currency
                    ' Only action 2 overwrites the rate boxes, so other non-1 actions keep rates
                    ' the user typed.
                    If P_ACTION = 2 Then
                        T_RATE1.Text = drCur("C_RATE")
                        T_RATE2.Text = drCur("C_VALUE")
                    End If
                    P_DEC_COST_FOR = drCur("C_DEC_UC")
                    P_DEC_AMT_FOR = drCur("C_DEC_AMT")
                    P_DEC_RATE_FOR = drCur("C_DEC_RATE")
                    ' C_TYPE decides which way round the caption reads: home currency first for
                    ' "Home To Foreign", otherwise the selected currency first.
                    If drCur("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                    End If
                    ' Captions of the document-currency totals follow T_CUR, while T_TOTAL_FUN
                    ' keeps the home code.
                    T_SUB.T_2.Text = T_CUR.Text.Trim
                    T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_VAT.T_2.Text = T_CUR.Text.Trim
                    T_WHT.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim
                    T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim
            End Select
            ' A row flagged C_DEF disables the rate button.
            B_RATE.Enabled = Not drCur("C_DEF")
        End If
    End Sub
    ''' <summary>
    ''' Passes P1 to the batch procedure and returns the first two columns of its first row as a
    ''' two-element array.
    ''' </summary>
    Function BatchLoc(ByVal P1 As String) As String()
        Dim dt As DataTable
        Dim Pro(1) As Object
        Pro(0) = "P1" : Pro(1) = P1
        dt = GetProcedure("DORVOLIO_PRO_LOAD_BATCH", Pro).Tables(0)
        Dim Str(1) As String
        Str(0) = dt(0)(0)
        Str(1) = dt(0)(1)
        Return Str
    End Function
    ''' <summary>
    ''' Turns header inputs and menu items on or off together, using the same flag for both groups.
    ''' </summary>
    Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_DISC, B_WHT, B_VAT, B_CLA, B_PAID, B_VEN, B_TERM, C_TYPE, T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_VEN, T_PO)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_T, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_T, M_PUR, M_ATTACH)
    End Sub
    ''' <summary>
    ''' After the listed controls are cleared, the stock captions and quantity boxes get their fixed
    ''' starting values instead of blanks.
    ''' </summary>
    Sub Clear()
        ClearCtrl(New Control() {D_DATE, D_DUE, T_TERM, L_STATUS, L_PMT, T_CLA, T_CLA_NAME, T_VEN, T_VEN_NAME, T_REF, T_REM,
                  T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_TOTAL_FUN.T_1, T_PAID.T_1, T_BAL.T_1, T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2,
                  T_BAL.T_2, T_RATE1, T_RATE2, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR, T_PO}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub
    ''' <summary>
    ''' Enable must run before the EnableCtrl call below, which turns off the actions that need a
    ''' saved record.
    ''' </summary>
    Sub Click_New()
        '---------------------------------------------------------------------------------------
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc." : L_VAT.Text = "VAT" : L_WHT.Text = "WHT"
        M_SAVE.Tag = "" : M_ATTACH.Image = Nothing
        ' -1 in ARR_INDEX(9) means no saved record is current.
        BTN_GRID.Visible = False : ARR_INDEX(9) = -1
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_VIEW, M_T, M_PUR, M_ATTACH)
        '---------------------------------------------------------------------------------------
        MyCurrency(1)
        ' A default VAT fills the hidden percentage box that Click_Save stores as dou_taxper.
        If System_DefaultVAT > 0 Then
            TXT_HIDE(1).Text = System_DefaultVAT
            L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
        End If
    End Sub
    Sub Click_Save()
        'Variables
        Dim sID As String, tsq, tCos, tTax, tTax1, tNet As Double
        Try
            'Check Permission
            If M_SAVE.Tag = "" Then
                ' MyPermission returning True means the action is refused, so the save stops.
                If MyPermission(FrmRep.AP, Permission.AddNew, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.AP, Permission.Modify, UCase(Me.Name)) Then Exit Sub
                If MyPermissionHideCost() Then Exit Sub
            End If
            If Permission_Save(C_TYPE.Text.Trim, "SAVE") Then Exit Sub
            '------------------------------------------------------------------------------------------------------------
            sID = CStr(Nothing)
            '------------------------------------------------------------------------------------------------------------
            If M_SAVE.Tag = "" Then
                ' For an automatic ID the prefix function runs with P2 = 0 for the existence check
                ' and again with P2 = 1 for the ID that is saved.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    sID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-DN", "P2", 0)
                    If Exist("dorvolio_ap_dn", "var_id", New Object() {"var_id", "=", sID}, New String() {"debit note", sID}, True) Then Exit Sub
                    sID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-DN", "P2", 1)
                Else
                    ' A typed ID is used as entered but is refused if that debit note already
                    ' exists.
                    sID = T_ID.Text.Trim
                    If Exist("dorvolio_ap_dn", "var_id", New Object() {"var_id", "=", sID}, New String() {"debit note", sID}, True) Then Exit Sub
                End If
            Else
                'Update Data
                sID = T_ID.Text.Trim
                ' An existing note can only be updated while its status is Open; otherwise a
                ' warning is shown and nothing is written.
                If Not Exist("dorvolio_ap_dn", "var_id", New Object() {"var_id", "=", sID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.Invalid, "Debit Note") : Exit Sub
            End If
            '---------------------------------------------------------------------------------------
            Calculate_Tax()
            ' A rate that is zero, negative or does not parse above zero becomes 1, so functional
            ' totals equal foreign totals instead of zero.
            Dim tmpRate1 As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            ' Each foreign amount is fixed to P_DEC_AMT_FOR places, multiplied by the rate and
            ' fixed to P_DEC_AMT_FUN places; for example 100.00 at rate 4100 gives 410000.
            tsq = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * tmpRate1, P_DEC_AMT_FUN)
            tCos = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * tmpRate1, P_DEC_AMT_FUN)
            tTax = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * tmpRate1, P_DEC_AMT_FUN)
            tTax1 = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * tmpRate1, P_DEC_AMT_FUN)
            tNet = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * tmpRate1, P_DEC_AMT_FUN)
            '---------------------------------------------------------------------------------------
            If M_SAVE.Tag = "" Then
                ' Detail rows are written before the header on both the insert and the update
                ' path.
                Insert_Detail(sID)
                '----------------------------------------------------------------------------------------------------------------------------------
                InsertTable("dorvolio_ap_dn", "var_id", sID, "var_type", C_TYPE.Text.Trim, "var_venid", T_VEN.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_term", T_TERM.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_create", UID, "dat_create", Now _
            , "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay) _
            , "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) _
            , "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) _
            , "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) _
            , "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
            , "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "dou_funsub", tsq, "dou_fundisdol", tCos, "dou_funtaxdol", tTax, "dou_funtaxdol1", tTax1, "dou_funnet", tNet _
            , "var_po", T_PO.Text.Trim)
                '----------------------------------------------------------------------------------------------------------------------------------
                L_STATUS.Text = "Open"
                ' From here on the form counts as an existing record, so the next save takes the
                ' update path.
                M_SAVE.Tag = "SAVE"
                T_ID.Text = sID
                '----------------------------------------------------------------------------------------------------------------------------------
                MyLog(ModuleType.AP, ActionType.Add, sID)
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Saved, "debit note", sID)
            Else
                ' Runs the same detail write as the insert path before the header is updated.
                Insert_Detail(sID)
                '----------------------------------------------------------------------------------------------------------------------------------
                UpdateTable("dorvolio_ap_dn", New Object() {"var_id", "=", sID}, "var_type", C_TYPE.Text.Trim, "var_venid", T_VEN.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_term", T_TERM.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_modify", UID, "dat_modify", Now _
         , "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay) _
         , "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) _
         , "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) _
         , "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) _
         , "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
         , "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "dou_funsub", tsq, "dou_fundisdol", tCos, "dou_funtaxdol", tTax, "dou_funtaxdol1", tTax1, "dou_funnet", tNet _
         , "var_po", T_PO.Text.Trim)
                '----------------------------------------------------------------------------------------------------------------------------------
                MyLog(ModuleType.AP, ActionType.Edit, sID)
                Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.UPDATE_SUCCESS, "debit note", sID)
                '----------------------------------------------------------------------------------------------------------------------------------
            End If
            ' Stores the saved note's index in ARR_INDEX(9) and clicks B_N so the form moves to
            ' that record.
            ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", T_ID.Text.Trim, "")
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deleting only sets var_status to "Deleted" on the note, and on one linked payment when
    ''' found; no rows are removed.
    ''' </summary>
    Sub Click_Delete()
        'Variables
        Dim dt As DataTable
        Try
            'Check Permission
            If MyPermission(FrmRep.AP, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            '-------------------------------------------------------------------------------------------------------
            If MyPermissionHideCost() Then Exit Sub
            '-------------------------------------------------------------------------------------------------------
            If Exist("dorvolio_ap_dn", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.CONFIRM_DELETE, "debit note", T_ID.Text.Trim) Then
                    ' Looks for open payments with tin_paid = 3 whose applied lines point at this
                    ' debit note.
                    dt = GetTable("dorvolio_ap_py_app T1 LEFT JOIN dorvolio_ap_py T2 ON T1.var_id = T2.var_id", "T1.var_id", Nothing, New Object() {"T2.var_status", "=", "Open", "AND", "T1.var_doctype", "=", "Debit Note", "AND", "T1.var_docid", "=", T_ID.Text.Trim, "AND", "T2.tin_paid", "=", 3}, Nothing, Nothing)
                    If dt.Rows.Count > 0 Then
                        ' Only the first matching payment is marked Deleted.
                        UpdateTable("dorvolio_ap_py", New Object() {"var_id", "=", dt(0)(0)}, "var_status", "Deleted")
                    End If
                    UpdateTable("dorvolio_ap_dn", New Object() {"var_id", "=", T_ID.Text.Trim}, "var_status", "Deleted")
                    MyLog(ModuleType.AP, ActionType.Delete, T_ID.Text.Trim)

                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.DELETE_SUCCESS, "debit note", T_ID.Text.Trim)
                    ' ARR_INDEX(9) and the B_N click work as after a save, repositioning the form
                    ' after the status change.
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub
End Class
