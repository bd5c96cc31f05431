' Holds the purchase-order form's logic for loading a vendor's default ship address and currency
' settings, enabling and clearing the editing controls, starting a new record and saving it.
' Click_New resets the form, marks T_ID as "***NEW***", empties M_SAVE.Tag and calls
' MyCurrency(1). M_SAVE.Tag is the shared mode flag: empty makes Click_Save insert a header row,
' and "SAVE" makes it update one. Click_Save checks permissions and the ID, recalculates tax,
' converts the totals with the T_RATE1 rate, writes detail then header, runs two payment-status
' procedures and finally clicks B_N.
Imports CustomClass
Partial Public Class AP_PO
    Inherits Form
    Public Sub MyShipAddress()
        ' Selects the default ship address (tin_default = 1) for the vendor code in T_VEN;
        ' COALESCE turns nulls into empty strings so they can be assigned to Text.
        Dim dt As DataTable = GetTable("dorvolio_mt_ship_addr", "COALESCE(var_id, ''), COALESCE(var_addr, '')", Nothing, _
                                       New Object() {"var_type", "=", "MT-VEN", "AND", "var_num", "=", T_VEN.Text.Trim, "AND", "tin_default", "=", 1}, Nothing, Nothing)
        ' If several default rows match, only the first is used; no match blanks both fields.
        If dt.Rows.Count > 0 Then
            T_SA.Text = dt(0)(0)
            T_SA_NAME.Text = dt(0)(1)
        Else
            T_SA.Text = ""
            T_SA_NAME.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' P_ACTION 1 resets to the currency row returned for T_CUR with rates 1 and 1, and foreign
    ''' decimals equal to functional ones. Value 2 also loads the rates from the row, and any other
    ''' value keeps the typed rates but refreshes decimals, labels and currency captions.
    ''' </summary>
    Public Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim DT As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        ' With no row returned nothing is changed, including B_RATE.
        If DT.Tables(0).Rows.Count > 0 Then
            Dim drCur As DataRow = DT.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1
                    P_DEC_QTY_FUN = drCur("C_DEC_QTY") : P_DEC_COST_FUN = drCur("C_DEC_UC") : P_DEC_AMT_FUN = drCur("C_DEC_AMT") : P_DEC_PER = drCur("C_DEC_PER")
                    P_DEC_COST_FOR = P_DEC_COST_FUN : P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = drCur("C_CUR") : T_RATE1.Text = 1 : T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & drCur("C_CUR") & " = 1 " & drCur("C_CUR")
                    ' T_TOTAL_FUN.T_2 keeps the functional currency code that the other cases read
                    ' for the label, so case 1 must have run first; Click_New calls it.
                    T_TOTAL_FUN.T_2.Text = drCur("C_CUR")
                Case Else
                    If P_ACTION = 2 Then
                        T_RATE1.Text = drCur("C_RATE") : T_RATE2.Text = drCur("C_VALUE")
                    End If
                    P_DEC_COST_FOR = drCur("C_DEC_UC") : P_DEC_AMT_FOR = drCur("C_DEC_AMT") : P_DEC_RATE_FOR = drCur("C_DEC_RATE")
                    ' Only the label's direction changes. With functional USD, T_CUR EUR and
                    ' T_RATE2 0.9, "Home To Foreign" gives "1 USD = 0.9 EUR", otherwise "1 EUR =
                    ' 0.9 USD".
                    If drCur("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                    End If
                    T_SUB.T_2.Text = T_CUR.Text.Trim : T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_VAT.T_2.Text = T_CUR.Text.Trim : T_WHT.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim : T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim
            End Select
            ' The rate button is disabled whenever the row's C_DEF flag is true.
            B_RATE.Enabled = Not drCur("C_DEF")
        End If
    End Sub
    ''' <summary>
    ''' Returns the first two columns of the first result row; an empty result throws when DT(0) is
    ''' indexed.
    ''' </summary>
    Public Function BatchLoc(ByVal P1 As String) As String()
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_BATCH", "P1", P1).Tables(0)
        Return New String() {DT(0)(0), DT(0)(1)}
    End Function
    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_DISC, B_WHT, B_VAT, B_CLA, B_VEN, B_TERM, C_TYPE, T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_VEN, B_SA, T_SA, T_SA_NAME)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_ATTACH, M_TST)
    End Sub
    Public Sub Clear()
        ' Covers totals in both T_1 and T_2 parts, rate boxes, hidden percentage boxes, the grid
        ' and T_CUR.
        ClearCtrl(New Control() {D_DATE, D_DUE, T_TERM, L_STATUS, L_STATUS_PMT, T_CLA, T_SA, T_SA_NAME, T_CLA_NAME, T_VEN, T_VEN_NAME, T_REF, T_REM, _
                                 T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1, _
                                 T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2, _
                                 T_RATE1, T_RATE2, T_TOTAL_FUN.T_1, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR}, True)
        ' The location labels and quantity-on-hand boxes are not in the cleared list, so they are
        ' reset here by hand.
        T_LOC.Text = "Location" : T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0 : T_QOH_ALL.Text = 0
    End Sub
    Public Sub Click_New()
        ' Clear runs after Enable, and MyCurrency(1) later repopulates the T_CUR that Clear
        ' emptied.
        Enable(True) : Clear() : C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***" : L_DISC.Text = "Disc." : L_VAT.Text = "VAT" : L_WHT.Text = "WHT"
        M_SAVE.Tag = "" : M_ATTACH.Image = Nothing : M_MARK.Text = "Mark As Closed" : BTN_GRID.Visible = False
        ' Click_Save later stores the INDEX_NUM result of the saved ID here.
        ARR_INDEX(6) = -1
        ' Enable(True) turned these on; for an unsaved record they are switched off again while
        ' M_SAVE, M_COPY and M_COPY_2 stay enabled.
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH, M_TST)
        MyCurrency(1)
        ' The default VAT percent goes into TXT_HIDE(1), which Click_Save stores as dou_taxper.
        If System_DefaultVAT > 0 Then TXT_HIDE(1).Text = System_DefaultVAT : L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
    End Sub
    Public Sub Click_Save()
        Try
            ' MyPermission returning True stops the save; Add is checked for a new record, Edit
            ' and the hide-cost check for an existing one.
            If M_SAVE.Tag = "" Then If MyPermission(FrmRep.None, Permission.Add, UCase(Me.Name)) Then Exit Sub
            If M_SAVE.Tag <> "" Then If MyPermission(FrmRep.None, Permission.Edit, UCase(Me.Name)) Then Exit Sub
            If M_SAVE.Tag <> "" Then If MyPermissionHideCost() Then Exit Sub
            If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub
            Dim ID As String = Nothing
            If M_SAVE.Tag = "" Then
                ' For a new record the prefix function is called with P2 = 0, that ID is checked
                ' against dorvolio_ap_po, and only if it is absent is the ID fetched again with P2
                ' = 1 and used. A typed ID must also not exist yet.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-PO", "P2", 0)
                    If Exist("dorvolio_ap_po", "var_id", {"var_id", "=", ID}, {"purchase order", ID}, True) Then Exit Sub
                    ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-PO", "P2", 1)
                Else
                    ID = T_ID.Text.Trim
                    If Exist("dorvolio_ap_po", "var_id", {"var_id", "=", ID}, {"purchase order", ID}, True) Then Exit Sub
                End If
            Else
                ID = T_ID.Text.Trim
                ' An update needs the record to exist with one of the four listed statuses;
                ' otherwise a Not_Found message ends the save.
                If Not Exist("dorvolio_ap_po", "var_id", New Object() {"var_id", "=", ID, "AND", "var_status", "IN", New String() {"Open", "Cancelled", "Partially Received", "Fully Received"}}, New String() {}, False) Then _
                    Loading_Message(MSG_TYPE.Msg, MSG_KEY.Not_Found, "Purchase Order") : Exit Sub
            End If
            ' Tax is recalculated before the totals are read so the stored amounts match the form.
            Call Calculate_Tax()
            ' An unparsable, zero or negative rate becomes 1, yet dou_rate below still stores the
            ' raw T_RATE1 value. With rate 2 and subtotal 250, P_FUNSUB is 500 rounded to
            ' P_DEC_AMT_FUN decimals.
            Dim P_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            Dim P_FUNSUB As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
            Dim P_FUNDISC As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
            Dim P_FUNVAT As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
            Dim P_FUNWH As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
            Dim P_FUNTOTAL As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * P_RATE, P_DEC_AMT_FUN)
            If M_SAVE.Tag = "" Then
                ' Detail lines are written before the header in both branches.
                Insert_Detail(ID)
                InsertTable("dorvolio_ap_po", "var_id", ID, "var_type", C_TYPE.Text.Trim, "var_venid", T_VEN.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_term", T_TERM.Text.Trim, "var_ref", T_REF.Text.Trim, _
                        "var_desc", T_REM.Text.Trim, "var_create", UID, "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay) _
                        , "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay) _
                        , "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) _
                        , "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
                        , "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR) _
                        , "var_shipid", T_SA.Text.Trim, "var_shipaddr", T_SA_NAME.Text.Trim, "dou_funsub", P_FUNSUB, "dou_fundisdol", P_FUNDISC, "dou_funtaxdol", P_FUNVAT, "dou_funtaxdol1", P_FUNWH, "dou_funnet", P_FUNTOTAL)
                ' Setting the tag to "SAVE" makes the next save of this record an update.
                L_STATUS.Text = "Open" : M_SAVE.Tag = "SAVE" : T_ID.Text = ID
                MyLog(ModuleType.Customer, ActionType.Add, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Information, MSG_KEY.Save, "purchase order", ID)
            Else
                Insert_Detail(ID)
                UpdateTable("dorvolio_ap_po", {"var_id", "=", ID}, "var_type", C_TYPE.Text.Trim, "var_venid", T_VEN.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_term", T_TERM.Text.Trim, "var_ref", T_REF.Text.Trim, _
                        "var_desc", T_REM.Text.Trim, "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay) _
                        , "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay) _
                        , "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) _
                        , "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) _
                        , "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR) _
                        , "var_shipid", T_SA.Text.Trim, "var_shipaddr", T_SA_NAME.Text.Trim, "dou_funsub", P_FUNSUB, "dou_fundisdol", P_FUNDISC, "dou_funtaxdol", P_FUNVAT, "dou_funtaxdol1", P_FUNWH, "dou_funnet", P_FUNTOTAL)
                MyLog(ModuleType.Customer, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Information, MSG_KEY.Update, "purchase order", ID)
            End If
            ' Both payment-status procedures run after either insert or update, the "_1" one
            ' first.
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS_1", "P1", "AP-PO", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-PO", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
            ' The saved record's index is recorded before B_N is clicked.
            ARR_INDEX(6) = INDEX_NUM("dorvolio_ap_po", ID, "") : B_N.PerformClick()
        Catch ex As Exception
            ' Any exception is only reported; steps that already completed, such as Insert_Detail,
            ' are not undone here.
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Save_Error, ex.Message)
        End Try
    End Sub
End Class
