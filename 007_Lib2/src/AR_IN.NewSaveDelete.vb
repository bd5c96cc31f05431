' Handles creating, saving and deleting a sales invoice on the AR_IN form. MyCurrency loads
' currency precision and exchange-rate details from a stored procedure. Click_New resets the form
' and calls MyCurrency(1). Click_Save checks permissions, settles the invoice ID, recalculates
' tax, converts the foreign totals to functional amounts, writes the detail and header rows,
' refreshes payment status and clicks B_N. M_SAVE.Tag is the shared state: an empty tag means the
' record has not been saved and is inserted, and "SAVE" means it exists and is updated.
' Click_Delete marks an Open invoice as Deleted instead of removing its row.
Imports CustomClass
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' P_ACTION 1 resets to the currency row returned for the current currency and date, with rate
    ''' 1:1 and matching functional and foreign precision. P_ACTION 2 also loads T_RATE1/T_RATE2
    ''' from the row. Any other value refreshes only the foreign precision and labels and keeps the
    ''' rates already typed.
    ''' </summary>
    Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim P_DATA As DataSet
        Dim P_SDR As DataRow
        P_DATA = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", New Object() {"P1", T_CUR.Text.Trim, "P2", "AR", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd")})
        ' When the procedure returns no row, nothing changes, not even B_RATE.
        If P_DATA.Tables(0).Rows.Count > 0 Then
            P_SDR = P_DATA.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1
                    ' Functional (home) precision is set only here, so later calls with 2 or other
                    ' values leave P_DEC_*_FUN as set by the last call with 1.
                    P_DEC_QTY_FUN = P_SDR("C_DEC_QTY")
                    P_DEC_COST_FUN = P_SDR("C_DEC_UP")
                    P_DEC_AMT_FUN = P_SDR("C_DEC_AMT")
                    P_DEC_PER = P_SDR("C_DEC_PER")
                    P_DEC_QTY_FOR = P_DEC_QTY_FUN
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    ' Click_New calls this right after Clear has emptied T_CUR, so the returned
                    ' C_CUR fills the box. It also becomes the T_TOTAL_FUN caption that the other
                    ' branch uses as the home-currency label.
                    T_CUR.Text = P_SDR("C_CUR")
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & P_SDR("C_CUR") & " = 1 " & P_SDR("C_CUR")
                    T_TOTAL_FUN.T_2.Text = P_SDR("C_CUR")
                Case Else
                    ' Case Else covers 2 as well, so only 2 overwrites the rate boxes.
                    If P_ACTION = 2 Then
                        T_RATE1.Text = P_SDR("C_RATE")
                        T_RATE2.Text = P_SDR("C_VALUE")
                    End If
                    P_DEC_QTY_FOR = P_SDR("C_DEC_QTY")
                    P_DEC_COST_FOR = P_SDR("C_DEC_UP")
                    P_DEC_AMT_FOR = P_SDR("C_DEC_AMT")
                    P_DEC_RATE_FOR = P_SDR("C_DEC_RATE")
                    ' The direction of the label follows C_TYPE. For example, with T_RATE2 = 4100,
                    ' "Home To Foreign" reads "1 <home> = 4100 <foreign>", and the other type
                    ' reads "1 <foreign> = 4100 <home>".
                    If P_SDR("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                    End If
                    ' The captions of every foreign-amount box switch to the selected currency,
                    ' while T_TOTAL_FUN keeps the home currency.
                    T_SUB.T_2.Text = T_CUR.Text.Trim
                    T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_VAT.T_2.Text = T_CUR.Text.Trim
                    T_WHT.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim
                    T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim
            End Select
            ' The rate button is enabled only when the row's C_DEF flag is False.
            B_RATE.Enabled = Not P_SDR("C_DEF")
        End If
    End Sub
    Sub Enable(ByVal Enable As Boolean)
        ' Header input controls and their lookup buttons are toggled together so that a record
        ' cannot be half-editable.
        EnableCtrl(Enable, B_DISC, B_WHT, B_VAT, B_CLA, B_CUS, C_TYPE, T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_CUS, B_SA, B_TERM, B_PRI_COD, T_SA, T_SA_NAME, T_CUR, T_EMP, B_EMP, T_PRI_COD, C_PREFIX, B_PAID, T_PO, T_SO)
        ' Menu items follow the same flag. Click_New later disables the items that need a saved
        ' record.
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PAID, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH, M_GEN, M_PMT_SCH, M_TST)
    End Sub
    Sub Clear()
        ' TXT_HIDE(0), (1) and (2) hold the discount, VAT and second-tax percentages that
        ' Click_Save stores as dou_disper, dou_taxper and dou_taxper1. TXT_HIDE(3) holds the
        ' ship-to id.
        ClearCtrl(New Control() {D_DATE, D_DUE, T_TERM, L_STATUS, L_PMT, T_CLA, TXT_HIDE(3), T_SA, T_SA_NAME, T_CLA_NAME, T_CUS, T_CUS_NAME, T_REF, T_REM, T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1, T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2, T_RATE1, T_RATE2, T_TOTAL_FUN.T_1, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR, T_EMP, T_EMP_NAME, T_PRI_COD, T_PO, T_SO, L_PMT_1, L_PMT_2}, True)
        ' The stock labels are reset to fixed captions and zero rather than blanked.
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub
    Sub Click_New()
        ' Enable runs before Clear and Prefix so the controls they fill are editable.
        ' MyCurrency(1) must follow Clear, which empties T_CUR.
        Enable(True)
        Clear()
        Prefix()
        C_TYPE.SelectedIndex = 0
        ' This marker tells Click_Save to generate an ID from the selected prefix.
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."
        L_VAT.Text = "VAT"
        L_WHT.Text = "ST"
        ' An empty tag makes the next Click_Save insert instead of update.
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ' Reset here and recomputed through INDEX_NUM after a save or delete.
        ARR_INDEX(14) = -1
        EnableCtrl(False, M_DELETE, M_PAID, M_PRINT, M_COPY_1, M_ACTION, M_ATTACH, M_VIEW, M_PMT_SCH, M_TST)
        MyCurrency(1)
        MyLoadEmployee(T_EMP, T_EMP_NAME)
        ' The default VAT is seeded only when positive. Otherwise TXT_HIDE(1) stays as Clear left
        ' it.
        If System_DefaultVAT > 0 Then
            TXT_HIDE(1).Text = System_DefaultVAT
            L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
        End If
    End Sub
    Sub Click_Save()
        Dim P_BOL As Boolean
        Dim P_ID As String
        Dim P_RAT As Double
        Dim P_FUN_SUB, P_FUN_DIS, P_FUN_VAT, P_FUN_WHT, P_FUN_NET As Double
        Try
            ' An unsaved record needs Add permission and an existing one needs Update. A True
            ' result from MyPermission stops the save.
            If M_SAVE.Tag = "" Then
                P_BOL = MyPermission(FrmRep.SA, Permission.Add, UCase(Me.Name))
                If P_BOL Then Exit Sub
            Else
                P_BOL = MyPermission(FrmRep.SA, Permission.Update, UCase(Me.Name))
                If P_BOL Then Exit Sub
            End If
            ' A second, type-specific check on the C_TYPE text, with the same True-means-stop
            ' convention.
            P_BOL = Permission_Save(C_TYPE.Text.Trim, "SAVE")
            If P_BOL Then Exit Sub
            P_ID = Nothing
            ' A new invoice either takes a generated ID or keeps one the user typed, and either is
            ' rejected if it already exists in dorvolio_ar_in.
            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' First called with P3 = 0 to get the candidate ID for the duplicate check.
                    ' Only after that passes is it called again with P3 = 1, and that second
                    ' result is the ID saved.
                    P_ID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", New Object() {"P1", C_PREFIX.SelectedValue, "P2", "AR-IN", "P3", 0})
                    If Exist("dorvolio_ar_in", "var_id", New Object() {"var_id", "=", P_ID}, New String() {"sale invoice", P_ID}, True) Then Exit Sub
                    P_ID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", New Object() {"P1", C_PREFIX.SelectedValue, "P2", "AR-IN", "P3", 1})
                Else
                    P_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ar_in", "var_id", New Object() {"var_id", "=", P_ID}, New String() {"sale invoice", P_ID}, True) Then Exit Sub
                End If
            Else
                P_ID = T_ID.Text.Trim
                ' An existing invoice can be changed only while its status is still Open.
                ' Otherwise an "invalid" message is shown and nothing is written.
                If Not Exist("dorvolio_ar_in", "var_id", New Object() {"var_id", "=", P_ID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.Information_MSG, MSG_KEY.Invalid, New String() {"Sale Invoice", P_ID})
                    Exit Sub
                End If
                P_BOL = Permission_Post(P_ID)
                If P_BOL Then Exit Sub
            End If
            ' Taxes are recalculated first so the totals read below match the stored percentages.
            Calculate_Tax()
            ' A rate of zero or below becomes 1, so functional amounts equal the foreign ones
            ' instead of collapsing to zero.
            P_RAT = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            P_FUN_SUB = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RAT, P_DEC_AMT_FUN)
            P_FUN_DIS = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RAT, P_DEC_AMT_FUN)
            P_FUN_VAT = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RAT, P_DEC_AMT_FUN)
            P_FUN_WHT = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RAT, P_DEC_AMT_FUN)
            P_FUN_NET = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RAT, P_DEC_AMT_FUN)
            If M_SAVE.Tag = "" Then
                ' Detail rows are written before the header in both branches.
                Insert_Detail(P_ID)
                InsertTable("dorvolio_ar_in", "var_id", P_ID _
                            , "var_type", C_TYPE.Text.Trim _
                            , "var_cusid", T_CUS.Text.Trim _
                            , "var_empid", T_EMP.Text.Trim _
                            , "var_claid", T_CLA.Text.Trim _
                            , "var_pricecode", T_PRI_COD.Text.Trim _
                            , "var_term", T_TERM.Text.Trim _
                            , "var_ref", T_REF.Text.Trim _
                            , "var_desc", T_REM.Text.Trim _
                            , "var_prefix", C_PREFIX.SelectedValue _
                            , "var_create", UID _
                            , "dat_create", Now _
                            , "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay) _
                            , "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay) _
                            , "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS) _
                            , "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) _
                            , "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) _
                            , "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "var_cur", T_CUR.Text.Trim _
                            , "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim) _
                            , "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR) _
                            , "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim) _
                            , "var_shipaddr", T_SA_NAME.Text.Trim _
                            , "dou_funsub", P_FUN_SUB _
                            , "dou_fundisdol", P_FUN_DIS _
                            , "dou_funtaxdol", P_FUN_VAT _
                            , "dou_funtaxdol1", P_FUN_WHT _
                            , "dou_funnet", P_FUN_NET _
                            , "var_po", T_PO.Text.Trim _
                            , "var_so", T_SO.Text.Trim)
                L_STATUS.Text = "Open"
                ' From here on the form treats the invoice as existing, so a repeated save updates
                ' it.
                M_SAVE.Tag = "SAVE"
                T_ID.Text = P_ID
                MyLog(ModuleType.AR_IN, ActionType.Add, P_ID)
                Loading_Message(MSG_TYPE.Save_MSG, MSG_KEY.Save, New String() {"sales", P_ID})
            Else
                Insert_Detail(P_ID)
                UpdateTable("dorvolio_ar_in", New Object() {"var_id", "=", P_ID}, "var_type", C_TYPE.Text.Trim _
                            , "var_cusid", T_CUS.Text.Trim _
                            , "var_empid", T_EMP.Text.Trim _
                            , "var_claid", T_CLA.Text.Trim _
                            , "var_pricecode", T_PRI_COD.Text.Trim _
                            , "var_term", T_TERM.Text.Trim _
                            , "var_ref", T_REF.Text.Trim _
                            , "var_desc", T_REM.Text.Trim _
                            , "var_modify", UID _
                            , "dat_modify", Now _
                            , "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay) _
                            , "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay) _
                            , "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS) _
                            , "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) _
                            , "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) _
                            , "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
                            , "var_cur", T_CUR.Text.Trim _
                            , "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim) _
                            , "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR) _
                            , "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim) _
                            , "var_shipaddr", T_SA_NAME.Text.Trim _
                            , "dou_funsub", P_FUN_SUB _
                            , "dou_fundisdol", P_FUN_DIS _
                            , "dou_funtaxdol", P_FUN_VAT _
                            , "dou_funtaxdol1", P_FUN_WHT _
                            , "dou_funnet", P_FUN_NET _
                            , "var_po", T_PO.Text.Trim _
                            , "var_so", T_SO.Text.Trim)
                MyLog(ModuleType.AR_IN, ActionType.Update, P_ID)
                Loading_Message(MSG_TYPE.Save_MSG, MSG_KEY.Update, New String() {"sales", P_ID})
            End If
            ' Runs after both insert and update. T_ID already holds P_ID at this point, so the
            ' procedure gets the saved ID.
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
            ' The saved invoice's position is looked up and B_N is clicked, moving the form to
            ' that record after the save.
            ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", P_ID, "")
            B_N.PerformClick()
        Catch ex As Exception
            ' Any exception in the steps above is shown as a system error message instead of
            ' propagating.
            Loading_Message(MSG_TYPE.error_MSG, MSG_KEY.ErrorSytem, New String() {ex.Message})
        End Try
    End Sub
    Sub Click_Delete()
        Try
            Dim P_BOL As Boolean
            P_BOL = MyPermission(FrmRep.SA, Permission.Delete, UCase(Me.Name))
            If P_BOL Then Exit Sub
            ' Only an Open invoice can be deleted. For any other status, or an unknown ID, the
            ' method returns without a message.
            If Exist("dorvolio_ar_in", "var_status", New Object() {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Confirmation_MSG, MSG_KEY.Confirm_Delete, New String() {"sales", T_ID.Text.Trim}) Then
                    ' The delete is soft: the row stays and only var_status becomes "Deleted", and
                    ' payment status is then recomputed for the same ID.
                    UpdateTable("dorvolio_ar_in", New Object() {"var_id", "=", T_ID.Text.Trim}, "var_status", "Deleted")
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
                    MyLog(ModuleType.AR_IN, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Save_MSG, MSG_KEY.Delete, New String() {"sales", T_ID.Text.Trim})
                    ' The position is recomputed for the deleted ID before B_N is clicked, as
                    ' after a save.
                    ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.error_MSG, MSG_KEY.ErrorSytem, New String() {ex.Message})
        End Try
    End Sub

End Class
