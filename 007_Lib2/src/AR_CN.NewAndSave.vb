' Runs the create-and-save cycle of a receivables credit-note form. Click_New unlocks and empties
' the controls, then calls MyCurrency(1) to load the default currency's decimal places and a 1:1
' rate. Click_Save checks permissions and the record ID, recalculates tax, converts the entered
' amounts by the exchange rate, and writes the detail lines before inserting or updating the
' header row. M_SAVE.Tag carries the state between calls: empty means not yet saved, and "SAVE"
' means the next save updates. The P_DEC_* precision fields set by MyCurrency are reused by
' Click_Save's rounding.
Imports CustomClass.CustomModule
Partial Public Class AR_CN
    Inherits Form

    ''' <summary>
    ''' Loads the rate and decimal settings for the currency in T_CUR on the date in D_DATE. Action
    ''' 1 sets up the form's own currency at rate 1. Action 2 also copies the stored rates into
    ''' T_RATE1 and T_RATE2. Any other action keeps the typed rates but refreshes the precision and
    ''' the label. If the procedure returns no row, nothing changes.
    ''' </summary>
    Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim MyDs As DataSet
        Dim MyRow As DataRow
        ' The date is passed as yyyy-MM-dd, so the lookup works by calendar day and ignores the
        ' time.
        MyDs = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AR", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If MyDs.Tables(0).Rows.Count > 0 Then
            MyRow = MyDs.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1
                    P_DEC_QTY_FUN = MyRow("C_DEC_QTY")
                    P_DEC_COST_FUN = MyRow("C_DEC_UP")
                    P_DEC_AMT_FUN = MyRow("C_DEC_AMT")
                    P_DEC_PER = MyRow("C_DEC_PER")
                    ' In case 1 the _FOR precision is copied from the _FUN precision, so both sets
                    ' of amounts round alike while the currency is the form's own.
                    P_DEC_QTY_FOR = P_DEC_QTY_FUN
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = MyRow("C_CUR")
                    T_RATE1.Text = 1 : T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & MyRow("C_CUR") & " = 1 " & MyRow("C_CUR")
                    ' T_TOTAL_FUN.T_2 keeps the currency code from case 1. The other cases read it
                    ' back to build the rate label, so case 1 must run first, as Click_New does.
                    T_TOTAL_FUN.T_2.Text = MyRow("C_CUR")
                Case Else
                    If P_ACTION = 2 Then
                        T_RATE1.Text = MyRow("C_RATE")
                        T_RATE2.Text = MyRow("C_VALUE")
                    End If
                    P_DEC_QTY_FOR = MyRow("C_DEC_QTY")
                    P_DEC_COST_FOR = MyRow("C_DEC_UP")
                    P_DEC_AMT_FOR = MyRow("C_DEC_AMT")
                    P_DEC_RATE_FOR = MyRow("C_DEC_RATE")
                    ' The label direction follows C_TYPE. With "USD" in T_TOTAL_FUN.T_2, "EUR" in
                    ' T_CUR and 0.9 in T_RATE2, "Home To Foreign" gives "1 USD = 0.9 EUR". Any
                    ' other type gives "1 EUR = 0.9 USD".
                    If MyRow("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                    End If
                    ' Each total box gets the selected currency code as its suffix.
                    T_SUB.T_2.Text = T_CUR.Text.Trim : T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_VAT.T_2.Text = T_CUR.Text.Trim : T_WHT.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim : T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim
            End Select
            ' When C_DEF is true, B_RATE is disabled, so the rate cannot be changed from that
            ' button.
            B_RATE.Enabled = Not MyRow("C_DEF")
        End If
    End Sub
    ''' <summary>
    ''' Returns the first two columns of the first row from the batch lookup. It expects at least
    ''' one row, because Rows(0) throws on an empty table.
    ''' </summary>
    Function BatchLoc(ByVal P1 As String) As String()
        Dim MyDt As DataTable
        MyDt = GetProcedure("DORVOLIO_PRO_LOAD_BATCH", "P1", P1).Tables(0)
        Return {MyDt.Rows(0)(0), MyDt.Rows(0)(1)}
    End Function
    ''' <summary>
    ''' Turns the editing controls and the menu commands on or off together.
    ''' </summary>
    Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_DISC, B_WHT, B_VAT, B_CLA, B_CUS, B_PRI_COD, B_TERM, C_TYPE,
                   T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_CUS, B_SA, T_SA, T_SA_NAME, T_CUR, T_EMP, B_EMP, T_PRI_COD,
                   B_PAID, T_PO, T_SO)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2,
                   M_VIEW, M_ATTACH, M_T, M_PUR)
    End Sub
    Sub Clear()
        ' Location captions and quantity-on-hand boxes are not in this list and are reset to their
        ' defaults below.
        ClearCtrl({D_DATE, D_DUE, T_TERM, L_STATUS, L_PMT_1, L_PMT_2, T_PRI_COD, T_TERM, T_CLA,
                  TXT_HIDE(3), T_SA, T_SA_NAME, T_CLA_NAME, T_CUS, T_CUS_NAME, T_REF,
                  T_REM, T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1,
                  T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2,
                  T_RATE1, T_RATE2, T_TOTAL_FUN.T_1, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2),
                  DGV, T_CUR, T_EMP, T_EMP_NAME, T_PRI_COD, T_PO, T_SO}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub
    Sub Click_New()
        ' Clear empties T_CUR, so MyCurrency(1) runs the lookup with an empty currency code and
        ' then fills T_CUR from the returned row.
        Enable(True) : Clear() : C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***" : L_DISC.Text = "Disc."
        L_VAT.Text = "VAT" : L_WHT.Text = "ST" : M_SAVE.Tag = ""
        ' An index of -1 records that the form is not showing a saved record.
        M_ATTACH.Image = Nothing : BTN_GRID.Visible = False : ARR_INDEX(Type_Manu.AR_CN) = -1
        ' Commands that need a stored record stay off until the first save.
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_ACTION, M_ATTACH, M_VIEW, M_T, M_PUR) : MyCurrency(1)
        MyLoadEmployee(T_EMP, T_EMP_NAME)
        ' The default VAT rate goes into TXT_HIDE(1), which Click_Save stores as dou_taxper.
        If System_DefaultVAT > 0 Then TXT_HIDE(1).Text = System_DefaultVAT : L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
    End Sub
    Sub Click_Save()
        Try
            If M_SAVE.Tag = "" Then
                ' A True result from MyPermission stops the save. New records check the ADD right
                ' and saved ones check the EDIT right.
                If MyPermission(FrmRep.M_SALES, Permission.ADD, UCase(Me.Name)) = True Then Exit Sub
            Else
                If MyPermission(FrmRep.M_SALES, Permission.EDIT, UCase(Me.Name)) = True Then Exit Sub
            End If
            If Permission_Save(C_TYPE.Text.Trim, "SAVE") = True Then Exit Sub
            Dim MyID As String
            MyID = Nothing
            If M_SAVE.Tag = "" Then
                ' The prefix function is first called with 0 to get a candidate ID. Only if that
                ' ID is free is it called again with 1, and that second result is the ID used.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    MyID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-CN", "P2", 0)
                    If Exist("dorvolio_ar_cn", "var_id", {"var_id", "=", MyID}, {"credit note", MyID}) = True Then Exit Sub
                    MyID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-CN", "P2", 1)
                Else
                    ' A typed ID is accepted only if no credit note already uses it.
                    MyID = T_ID.Text.Trim
                    If Exist("dorvolio_ar_cn", "var_id", {"var_id", "=", MyID}, {"credit note", MyID}) = True Then Exit Sub
                End If
            Else
                MyID = T_ID.Text.Trim
                ' An existing record can be saved again only while it still exists with status
                ' Open; otherwise a warning is shown and nothing is written.
                If Exist("dorvolio_ar_cn", "var_id", {"var_id", "=", MyID, "AND", "var_status", "=", "Open"}, {}, False) = False Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.NotExist, "Credit Note") : Exit Sub
                End If
            End If
            ' Tax is recalculated before any total is read, so the stored amounts match the
            ' current lines.
            Calculate_Tax()
            ' A rate of zero, below zero or unreadable counts as 1. Each amount is rounded to
            ' P_DEC_AMT_FOR places, multiplied by the rate, then rounded to P_DEC_AMT_FUN places.
            ' For example, 100.4 at rate 0.333 gives 33.4332, stored as 33.43 with two places.
            Dim MyCurRate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)),
                MyFunSub As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * MyCurRate, P_DEC_AMT_FUN),
                MyFunDisDol As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * MyCurRate, P_DEC_AMT_FUN),
                MyFunVatDol As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * MyCurRate, P_DEC_AMT_FUN),
                MyFunWhtDol As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * MyCurRate, P_DEC_AMT_FUN),
                MyFunNet As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * MyCurRate, P_DEC_AMT_FUN)
            If M_SAVE.Tag = "" Then
                ' Detail lines are written before the header row, in the same way on both
                ' branches.
                Insert_Detail(MyID)
                InsertTable("dorvolio_ar_cn", "var_id", MyID, _
                              "var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim,
                              "var_claid", T_CLA.Text.Trim, "var_pricecode", T_PRI_COD.Text.Trim, "var_term", T_TERM.Text.Trim,
                              "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_create", UID,
                              "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay),
                              "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS),
                              "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR),
                              "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS),
                              "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR),
                              "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS),
                              "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                              "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), "var_cur", T_CUR.Text.Trim,
                              "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                              "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), "var_shipaddr", T_SA_NAME.Text.Trim,
                              "dou_funsub", MyFunSub, "dou_fundisdol", MyFunDisDol,
                              "dou_funtaxdol", MyFunVatDol,
                              "dou_funtaxdol1", MyFunWhtDol,
                              "dou_funnet", MyFunNet, "var_po", T_PO.Text.Trim, "var_so", T_SO.Text.Trim)
                ' Setting the tag to "SAVE" makes the next Click_Save take the update branch with
                ' the EDIT permission check.
                L_STATUS.Text = "Open" : M_SAVE.Tag = "SAVE" : T_ID.Text = MyID : MyLog(ModuleType.AR_CN, ActionType.Save, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Success, "credit note", MyID)
            Else
                Insert_Detail(MyID)
                ' The update fills the modify user and time fields and leaves the create fields as
                ' they are.
                UpdateTable("dorvolio_ar_cn", {"var_id", "=", MyID}, _
                              "var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim,
                              "var_claid", T_CLA.Text.Trim, "var_pricecode", T_PRI_COD.Text.Trim, "var_term", T_TERM.Text.Trim,
                              "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_modify", UID,
                              "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay),
                              "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS),
                              "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR),
                              "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS),
                              "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR),
                              "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS),
                              "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                              "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), "var_cur", T_CUR.Text.Trim,
                              "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                              "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), "var_shipaddr", T_SA_NAME.Text.Trim,
                              "dou_funsub", MyFunSub, "dou_fundisdol", MyFunDisDol,
                              "dou_funtaxdol", MyFunVatDol,
                              "dou_funtaxdol1", MyFunWhtDol,
                              "dou_funnet", MyFunNet, "var_po", T_PO.Text.Trim, "var_so", T_SO.Text.Trim)
                MyLog(ModuleType.AR_CN, ActionType.Update, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Update, "credit note", MyID)
            End If
            ' The record's position is stored before B_N's click handler runs, so that handler has
            ' the position of the saved record.
            ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", MyID)
            B_N.PerformClick()
        Catch ex As Exception
            ' Any failure during the checks or the writes is shown to the user as an error
            ' message, and it is not thrown further.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrDuring, ex.Message)
        End Try
    End Sub

End Class
