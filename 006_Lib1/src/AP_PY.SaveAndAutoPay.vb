' Saves, deletes, auto-allocates, applies and previews accounts-payable payments for the AP_PY
' form. Click_Save checks rights, picks or validates the payment id, turns the foreign discount,
' cash and applied amounts into functional amounts by the rate, writes the detail rows and then
' inserts or updates the header row in dorvolio_ap_py. M_SAVE.Tag is the shared mode flag: empty
' means an unsaved record, and a successful insert sets it so later saves take the update path.
' Click_Auto and Click_Credit_GLAcc read grid columns by index and feed dialog results back into
' the grid and the form's DT_TEMP table.
Imports CustomClass
Imports CustomClass.CustomModule
Imports Rep1

Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

    Public Sub Click_Save()
        Try
            ' An empty M_SAVE.Tag marks an unsaved record, so the Add right is checked; otherwise
            ' Edit is checked. A True result from MyPermission ends the save.
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.AP_PY, Permission.Add, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.AP_PY, Permission.Edit, UCase(Me.Name)) Then Exit Sub
            End If

            ' Permission_Save is keyed by the payment type, and a True result also stops the save.
            If Permission_Save(C_TYPE.Text.Trim) = True Then Exit Sub

            Dim MAX_ID As String = Nothing

            If M_SAVE.Tag = "" Then
                ' ***NEW*** in T_ID asks for a generated id; any other text is taken as a typed
                ' id, which must not already exist.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' The id is fetched with P3 = 0 and checked against dorvolio_ap_py, then
                    ' fetched again with P3 = 1. Only the second result is saved, and the save
                    ' stops if the first one is already taken.
                    MAX_ID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", _
                                            "P1", C_PREFIX.SelectedValue, _
                                            "P2", "AP-PY", "P3", 0)
                    If Exist("dorvolio_ap_py", "var_id", _
                             New Object() {"var_id", "=", MAX_ID}, _
                             New String() {"payment", MAX_ID}, True) = True Then Exit Sub
                    MAX_ID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", _
                                            "P1", C_PREFIX.SelectedValue, _
                                            "P2", "AP-PY", "P3", 1)
                Else
                    MAX_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ap_py", "var_id", _
                             New Object() {"var_id", "=", MAX_ID}, _
                             New String() {"payment", MAX_ID}, True) = True Then Exit Sub
                End If
            Else
                ' In edit mode the header must still exist with status Open; any other status or a
                ' missing id shows the not-found warning and returns focus to T_ID.
                MAX_ID = T_ID.Text.Trim

                If Exist("dorvolio_ap_py", "var_id", _
                         New Object() {"var_id", "=", MAX_ID, _
                                       "AND", _
                                       "var_status", "=", "Open"}, _
                         New String() {}, False) = False Then
                    Loading_Message(MSG_TYPE.WRN1, MSG_KEY.ID_NOTFOUND, "Payment")
                    T_ID.Focus()
                    Exit Sub
                End If
            End If

            Dim D_1 As Double
            Dim D_2 As Double
            Dim D_3 As Double
            Dim D_4 As Double
            Dim D_5 As Double
            Dim D_6 As Double
            Dim D_7 As Double
            Dim D_8 As Double

            ' D_2 first holds the exchange rate. A blank, zero or negative rate is treated as 1,
            ' so functional amounts equal the foreign ones, while dou_rate still stores the rate
            ' as typed.
            D_2 = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))

            D_3 = ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
            D_4 = ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR)
            D_5 = ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR)
            ' Net is discount plus cash plus applied, all in foreign currency with P_DEC_AMT_FOR
            ' decimals.
            D_6 = ToDouble(D_3 + D_4 + D_5, P_DEC_AMT_FOR)

            ' Each foreign amount times the rate gives the functional amount at P_DEC_AMT_FUN
            ' decimals. Example: rate 1.5, discount 10, cash 50 and applied 40 give net 100, and
            ' functional 15, 75, 60 and 150.
            D_7 = ToDouble(D_3 * D_2, P_DEC_AMT_FUN)
            D_8 = ToDouble(D_4 * D_2, P_DEC_AMT_FUN)
            D_1 = ToDouble(D_5 * D_2, P_DEC_AMT_FUN)
            ' This overwrites the rate in D_2 with the functional net, so it must stay the last of
            ' the four multiplications.
            D_2 = ToDouble(D_6 * D_2, P_DEC_AMT_FUN)

            If M_SAVE.Tag = "" Then
                ' Detail rows are written with the same id before the header row is inserted.
                Insert_Detail(MAX_ID)

                ' dat_date joins the picked date with the current time of day. var_create,
                ' dat_create and var_prefix are written only on insert, never on update.
                InsertTable("dorvolio_ap_py", _
                          New Object() {"var_id", MAX_ID, _
                                        "var_type", C_TYPE.Text.Trim, _
                                        "var_accid", T_ACC.Text.Trim, _
                                        "var_venid", T_VEN.Text.Trim, _
                                        "var_claid", T_CLA.Text.Trim, _
                                        "var_ref", T_REF.Text.Trim, _
                                        "var_desc", T_REM.Text.Trim, _
                                        "var_pmttype", T_METH.Text.Trim, _
                                        "var_pmtref", T_PMT_REF.Text.Trim, _
                                        "var_prefix", C_PREFIX.SelectedValue, _
                                        "var_create", UID, _
                                        "dat_create", Now, _
                                        "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                        "dou_disc", D_3, _
                                        "dou_app", D_5, _
                                        "dou_amt", D_4, _
                                        "dou_net", D_6, _
                                        "var_cur", T_CUR.Text.Trim, _
                                        "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                                        "dou_fundisc", D_7, _
                                        "dou_funamt", D_8, _
                                        "dou_funapp", D_1, _
                                        "dou_funnet", D_2, _
                                        "dou_funar", FUN_AR_NET})

                ' Setting the tag switches the form into edit mode, so a second save updates this
                ' record instead of creating another one.
                M_SAVE.Tag = "SAVE"
                L_STATUS.Text = "Open"
                T_ID.Text = MAX_ID
                MyLog(ModuleType.AP_PY, ActionType.Add, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.INFO, MSG_KEY.ADD_SUCCESS, "payment", MAX_ID)
            Else
                Insert_Detail(MAX_ID)

                ' The update keeps the create fields and the prefix, writes the modify user and
                ' time, and recomputes every amount from the current inputs.
                UpdateTable("dorvolio_ap_py", _
                          New Object() {"var_id", "=", MAX_ID}, _
                          New Object() {"var_id", MAX_ID, _
                                        "var_type", C_TYPE.Text.Trim, _
                                        "var_accid", T_ACC.Text.Trim, _
                                        "var_venid", T_VEN.Text.Trim, _
                                        "var_claid", T_CLA.Text.Trim, _
                                        "var_ref", T_REF.Text.Trim, _
                                        "var_desc", T_REM.Text.Trim, _
                                        "var_pmttype", T_METH.Text.Trim, _
                                        "var_pmtref", T_PMT_REF.Text.Trim, _
                                        "var_modify", UID, _
                                        "dat_modify", Now, _
                                        "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                        "dou_disc", D_3, _
                                        "dou_app", D_5, _
                                        "dou_amt", D_4, _
                                        "dou_net", D_6, _
                                        "var_cur", T_CUR.Text.Trim, _
                                        "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                                        "dou_fundisc", D_7, _
                                        "dou_funamt", D_8, _
                                        "dou_funapp", D_1, _
                                        "dou_funnet", D_2, _
                                        "dou_funar", FUN_AR_NET})
                MyLog(ModuleType.AP_PY, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.INFO, MSG_KEY.UPDATE_SUCCESS, "payment", MAX_ID)
            End If

            RemoveZero()

            MyStatus()
        Catch ex As Exception
            ' Any exception above is shown as a message; steps already done, such as the detail
            ' rows, are not rolled back in this method.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.AP_PY, Permission.Del, UCase(Me.Name)) Then Exit Sub
            ' Only an Open payment can be deleted; for any other status nothing happens and no
            ' message is shown.
            If Exist("dorvolio_ap_py", "var_status", _
                            New Object() {"var_status", "=", "Open", "AND", _
                            "var_id", "=", T_ID.Text.Trim}, _
                            New String() {}, False) = True Then

                If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.CONFIRM_DELETE, "payment", T_ID.Text.Trim) = True Then
                    ' Deletion is a status change to Deleted, so the row stays in the table.
                    UpdateTable("dorvolio_ap_py", _
                          New Object() {"var_id", "=", T_ID.Text.Trim}, _
                          New Object() {"var_status", "Deleted"})

                    MyLog(ModuleType.AP_PY, ActionType.Del, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INFO, MSG_KEY.DEL_SUCCESS, "payment", T_ID.Text.Trim)

                    ' ARR_INDEX(10) is set from INDEX_NUM for the deleted id before B_N's click
                    ' handler runs.
                    ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", T_ID.Text.Trim, "")
                    B_N.PerformClick()

                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
    Public Sub Click_Auto()
        ' EndEdit commits a pending cell edit so the sums below see the value just typed.
        DGV.EndEdit()

        Dim D_Bill_bal As Double
        Dim D_pay As Double
        Dim D_dis As Double
        Dim D_App As Double

        DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(row)
                                                             ' Column 6 is the bill balance (remaining), column 9
                                                             ' the payment and column 8 the discount. Their sum is
                                                             ' the amount open before this payment. Example:
                                                             ' balance 40 + discount 10 + payment 50 = 100.
                                                             D_Bill_bal += row.Cells(6).Value
                                                             D_pay += row.Cells(9).Value
                                                             D_dis += row.Cells(8).Value
                                                         End Sub)

        ' The dialog gets the total open amount, the current applied text (converted to Double
        ' inside the array) and the decimal count. On OK, Calculate_AutoPay uses the dialog's
        ' Balance first and Calculate_Master runs after it.
        Dim autoPay As New Lib2.AUTOPAY(New Double() {ToDouble(D_Bill_bal + D_dis + D_pay, P_DEC_AMT_FOR), T_APP.T_1.Text.Trim, P_DEC_AMT_FOR})
        If autoPay.ShowDialog = Windows.Forms.DialogResult.OK Then
            Calculate_AutoPay(autoPay.Balance)
            Calculate_Master()
        End If
    End Sub
    Public Sub Click_Credit_GLAcc()
        ' Nothing opens unless the vendor id is found in dorvolio_mt_ven.
        If Exist("dorvolio_mt_ven", "var_id", New Object() {"var_id", "=", T_VEN.Text.Trim}, _
                 New String() {"vendor", T_VEN.Text.Trim}, False) = True Then

            DGV.EndEdit()

            Select Case C_TYPE.Text.Trim
                Case "Apply to Purchase Invoice"
                    ' Without a selected cell there is no invoice row to apply to, so nothing
                    ' happens.
                    If Not IsNothing(DGV.CurrentCell) Then

                        Dim DRV = DGV.Rows(DGV.CurrentCell.RowIndex)

                        Dim applyForm As New AP_PY_APP
                        With applyForm
                            .Params.Add(T_VEN.Text.Trim)
                            .Params.Add(T_ID.Text.Trim)
                            ' Cell 0 holds the value matched against var_num when the dialog
                            ' result is merged back into DT_TEMP.
                            .Params.Add(DRV.Cells(0).Value)
                            .Params.Add(P_DEC_AMT_FOR)
                            .Params.Add(P_DEC_AMT_FUN)
                            .Params.Add(P_DEC_RATE_FOR)
                            .Params.Add(ToDoubleNoRound(T_RATE1.Text.Trim))

                            ' The dialog works on a copy, so Cancel leaves the form's DT_TEMP
                            ' untouched.
                            .DT_TEMP = DT_TEMP.Copy

                            .L_2.Text = String.Concat(T_VEN.Text.Trim, If(T_VEN_NAME.Text.Trim <> "", String.Concat(" - ", T_VEN_NAME.Text.Trim), ""))
                            .L_3.Text = DRV.Cells(0).Value
                            .L_4.Text = CDate(DRV.Cells(2).Value).ToString("dd-MMM-yyyy")
                            .L_6.Text = ToDoubleFormat(DRV.Cells(3).Value, P_DEC_AMT_FOR)

                            .L_7.Text = ToDoubleFormat(DRV.Cells(5).Value, P_DEC_AMT_FOR)
                            .L_9.Text = ToDoubleFormat(DRV.Cells(8).Value, P_DEC_AMT_FOR)
                            .L_8.Text = ToDoubleFormat(DRV.Cells(11).Value, P_DEC_AMT_FOR)
                            ' L_11 is the balance plus this payment (cells 6 and 9): balance 40
                            ' and payment 50 give 90.
                            .L_11.Text = ToDoubleFormat(ToDouble(DRV.Cells(6).Value, P_DEC_AMT_FOR) + ToDouble(DRV.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)


                            .L_1.Text = T_ID.Text.Trim
                            .L_5.Text = T_CLA.Text.Trim
                            .L_10.Text = ToDoubleFormat(DRV.Cells(9).Value, P_DEC_AMT_FOR)
                            .L_CUR1.Text = T_CUR.Text.Trim
                            .L_CUR2.Text = T_CUR.Text.Trim
                            .L_CUR3.Text = T_CUR.Text.Trim
                            .L_CUR4.Text = T_CUR.Text.Trim
                            .L_CUR5.Text = T_CUR.Text.Trim
                            .L_CUR6.Text = T_CUR.Text.Trim

                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                Changed = False
                                ' Cell 11 takes the applied total shown in the dialog's L_8.
                                DRV.Cells(11).Value = ToDouble(.L_8.Text, P_DEC_AMT_FOR)
                                ' This invoice's old rows are collected into a list first, so
                                ' removing them does not disturb the enumeration over
                                ' DT_TEMP.Rows.
                                Dim LIST_DT As List(Of DataRow) = (From DR As DataRow In DT_TEMP.Rows
                                                                   Where DR.Item("var_num") = DRV.Cells(0).Value).ToList
                                LIST_DT.ForEach(Sub(DR)
                                                    DT_TEMP.Rows.Remove(DR)
                                                End Sub)

                                ' LoadDataRow with True updates a row whose primary key matches
                                ' and otherwise adds one, leaving it in the Unchanged state. Every
                                ' row of the dialog's table is loaded, not only this invoice's
                                ' rows.
                                .DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(DRVV)
                                                                                  DT_TEMP.LoadDataRow(DRVV.ItemArray, True)
                                                                              End Sub)
                            End If
                        End With
                    End If
                Case "Prepayment"
                    ' Amount already recorded as paid for this payment, read from
                    ' DORVOLIO_FUN_AP_PY_PAID at foreign-amount decimals.
                    Dim Amount_PrePayment As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AP-PY", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)

                    Dim applyForm As New AP_PY_APP
                    With applyForm
                        ' The T_1 tab is removed from the dialog, and the payment id is passed
                        ' twice, in the place the invoice number takes in the case above.
                        TabPage_Remove(.T, New TabPage() {.T_1})
                        .Params.Add(T_VEN.Text.Trim)
                        .Params.Add(T_ID.Text.Trim)
                        .Params.Add(T_ID.Text.Trim)
                        .Params.Add(P_DEC_AMT_FOR)
                        .Params.Add(P_DEC_AMT_FUN)
                        .Params.Add(P_DEC_RATE_FOR)
                        .Params.Add(ToDoubleNoRound(T_RATE1.Text.Trim))

                        .DT_TEMP = DT_TEMP.Copy
                        .L_1.Text = T_ID.Text.Trim
                        .L_2.Text = String.Concat(T_VEN.Text.Trim, If(T_VEN_NAME.Text.Trim <> "", String.Concat(" - ", T_VEN_NAME.Text.Trim), ""))

                        .L_3.Text = T_ID.Text.Trim
                        .L_4.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                        .L_5.Text = T_CLA.Text.Trim
                        .L_6.Text = ToDoubleFormat(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                        ' L_7 is the cash not yet paid: cash 100 with 30 already paid gives 70.
                        ' The invoice-only figures below are shown as zero.
                        .L_7.Text = ToDoubleFormat(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) - Amount_PrePayment, P_DEC_AMT_FOR)
                        .L_8.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                        .L_9.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                        .L_10.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                        .L_11.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                        .L_CUR1.Text = T_CUR.Text.Trim
                        .L_CUR2.Text = T_CUR.Text.Trim
                        .L_CUR3.Text = T_CUR.Text.Trim
                        .L_CUR4.Text = T_CUR.Text.Trim
                        .L_CUR5.Text = T_CUR.Text.Trim
                        .L_CUR6.Text = T_CUR.Text.Trim
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' On OK the whole DT_TEMP is emptied and refilled from the dialog's
                            ' rows, unlike the invoice case, which removes only one invoice's
                            ' rows.
                            Dim LIST_DR As List(Of DataRow) = (From DR As DataRow In DT_TEMP.Rows).ToList
                            LIST_DR.ForEach(Sub(DRX)
                                                DT_TEMP.Rows.Remove(DRX)
                                            End Sub)

                            .DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(DRVV)
                                                                              DT_TEMP.LoadDataRow(DRVV.ItemArray, True)
                                                                          End Sub)
                        End If
                    End With
            End Select
        End If
    End Sub
    Public Sub Click_Preview()
        ' The View right is needed. The report gets the id, type, vendor, module code and currency
        ' in that order and is shown modally.
        If MyPermission(FrmRep.AP_PY, Permission.View, UCase(Me.Name)) Then Exit Sub
        With New Rep1.RPT_PY
            .Text = "Make Payment"
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_VEN.Text.Trim)
            .Param.Add("AP-PY")
            .Param.Add(T_CUR.Text.Trim)

            .ShowDialog()
        End With
    End Sub


End Class
