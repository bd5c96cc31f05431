' Partial form class that runs the actions for a customer receipt kept in the dorvolio_ar_py
' table: laying out amount fields by receipt type, resetting for a new entry, saving,
' soft-deleting and auto-applying payments. M_SAVE.Tag holds the shared state. Click_New sets it
' to empty so the next Click_Save inserts, and a successful insert sets it to "SAVE" so later
' saves update the same record. Save converts each foreign amount to the functional currency by
' the rate and writes detail rows through Insert_Detail before the header.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    ''' <summary>
    ''' Click_New clears this table's rows, so it must be assigned before that call.
    ''' </summary>
    Public Property DT_TEMP As DataTable

    ''' <summary>
    ''' An unmatched Type changes no visibility or positions, but the grid height is still
    ''' recomputed at the end.
    ''' </summary>
    Public Sub MyVisible(ByVal Type As String)
        Select Case Type
            Case "Apply to Sale Invoice"
                VisibleCtrl(False, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL)
                VisibleCtrl(True, L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH, L_TOTAL_FUN, T_TOTAL_FUN)
                ' For invoice and prepayment types, the functional total and rate rows move up to
                ' the applied-amount row. The GL type moves them to the balance row instead.
                L_TOTAL_FUN.Top = T_APP.Top
                T_TOTAL_FUN.Top = T_APP.Top
                L_RATE.Top = T_APP.Top
                B_RATE.Top = T_APP.Top
            Case "Apply to GL Account"
                VisibleCtrl(False, L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL)
                VisibleCtrl(True, L_TOTAL_FUN, T_TOTAL_FUN)
                L_TOTAL_FUN.Top = L_BAL.Top
                T_TOTAL_FUN.Top = T_BAL.Top
                L_RATE.Top = L_BAL.Top
                B_RATE.Top = L_BAL.Top
            Case "Prepayment"
                VisibleCtrl(False, L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH)
                VisibleCtrl(True, L_TOTAL_FUN, T_TOTAL_FUN, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL)
                L_TOTAL_FUN.Top = T_APP.Top
                T_TOTAL_FUN.Top = T_APP.Top
                L_RATE.Top = T_APP.Top
                B_RATE.Top = T_APP.Top
        End Select
        ' Makes the grid end above the total row, keeping the same gap that separates T_APP from
        ' T_DISC. Example: total top 400, grid top 100, T_DISC top 330, T_APP bottom 320 gives 400
        ' - 100 - 10 = 290.
        DGV.Height = T_TOTAL_FUN.Top - DGV.Top - (T_DISC.Top - T_APP.Bottom)
    End Sub

    ''' <summary>
    ''' Puts the form in new-record state. "***NEW***" in T_ID and an empty M_SAVE.Tag are what
    ''' Click_Save reads to choose ID generation and the insert path.
    ''' </summary>
    Public Sub Click_New()
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_AUTO, M_CREDIT_GLACC, M_ATTACH, M_T)
        DT_TEMP.Rows.Clear()
        Clear() : Prefix()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ' Click_Delete reassigns this slot from INDEX_NUM before clicking B_N.
        ARR_INDEX(21) = -1
        C_TYPE.SelectedIndex = 0
        MyCurrency(1)
        MyDefaultAccount()

    End Sub

    Public Sub Click_Save()
        Try
            Dim RECEIPT_ID As String, FUN_DISC As Double, FUN_CASH As Double, FUN_APP As Double, FUN_NET As Double, RATE As Double

            ' MyPermission returning True means the action is refused. The permission checked
            ' depends on whether the record has been saved yet.
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.ePermission, Permission.INSERT, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.ePermission, Permission.Update, UCase(Me.Name)) Then Exit Sub
            End If

            If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub

            RECEIPT_ID = Nothing
            ' A new entry gets its ID from GetFunction twice: first with P3 0, then with P3 1, and
            ' the second call happens only after Exist finds no row with the first result. An ID
            ' typed into T_ID is used as is and must not exist already.
            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    RECEIPT_ID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", {"P1", C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 0})
                    If Exist("dorvolio_ar_py", "var_id", {"var_id", "=", RECEIPT_ID}, {"receipt", RECEIPT_ID}, True) = True Then Exit Sub
                    RECEIPT_ID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", {"P1", C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 1})
                Else
                    RECEIPT_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ar_py", "var_id", {"var_id", "=", RECEIPT_ID}, {"receipt", RECEIPT_ID}, True) = True Then Exit Sub
                End If

            Else
                RECEIPT_ID = T_ID.Text.Trim
                ' An existing receipt can be updated only while its status is "Open". Any other
                ' status shows a warning and stops the save.
                If Not Exist("dorvolio_ar_py", "var_id", {"var_id", "=", RECEIPT_ID, "AND", "var_status", "=", "Open"}, {}, False) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.UPDATE_STATUS, {"Receipt"})
                    Exit Sub
                End If
            End If


            ' A rate that is zero or negative becomes 1, so functional amounts then equal the
            ' foreign ones.
            RATE = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))

            ' Each amount is rounded to foreign decimals, multiplied by the rate, then rounded to
            ' functional decimals. Example: 12.50 at rate 4000 gives 50000.
            FUN_DISC = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
            FUN_CASH = ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
            FUN_APP = ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
            ' The net adds the three amounts after each has been converted and rounded, then
            ' rounds the sum once more. It therefore always matches FUN_CASH + FUN_DISC + FUN_APP.
            FUN_NET = ToDouble(ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN) +
                               ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN) +
                               ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN), P_DEC_AMT_FUN)  'TOTAL FUN NET

            If M_SAVE.Tag = "" Then
                ' Detail rows are written before the header row, in both the insert and the update
                ' path.
                Insert_Detail(RECEIPT_ID)
                ' The dou_disc, dou_app and dou_amt fields take the box values through
                ' ToDoubleNoRound, unrounded. The dat_date field is the
                ' picked date plus the current time of day. The dou_funar field takes FUN_AR_NET
                ' as last set elsewhere in the class; this method does not compute it.
                InsertTable("dorvolio_ar_py", {"var_id", RECEIPT_ID,
                                          "var_type", C_TYPE.Text.Trim,
                                          "var_accid", T_ACC.Text.Trim,
                                          "var_cusid", T_CUS.Text.Trim,
                                          "var_claid", T_CLA.Text.Trim,
                                          "var_ref", T_REF.Text.Trim,
                                          "var_desc", T_REM.Text.Trim,
                                          "var_pmttype", T_METH.Text.Trim,
                                          "var_pmtref", T_PMT_REF.Text.Trim,
                                          "var_prefix", C_PREFIX.SelectedValue,
                                          "var_create", UID,
                                          "dat_create", Now,
                                          "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                          "dou_disc", ToDoubleNoRound(T_DISC.T_1.Text.Trim),
                                          "dou_app", ToDoubleNoRound(T_APP.T_1.Text.Trim),
                                          "dou_amt", ToDoubleNoRound(T_CASH.T_1.Text.Trim),
                                          "dou_net", ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR),
                                          "var_cur", T_CUR.Text.Trim,
                                          "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim),
                                          "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                                          "dou_fundisc", FUN_DISC,
                                          "dou_funamt", FUN_CASH,
                                          "dou_funapp", FUN_APP,
                                          "dou_funnet", FUN_NET,
                                          "dou_funar", FUN_AR_NET,
                                          "var_empid", T_EMP.Text.Trim})

                ' From here on, saves from this form take the update path for the same ID, which
                ' is now shown in T_ID.
                M_SAVE.Tag = "SAVE" : L_STATUS.Text = "Open"
                T_ID.Text = RECEIPT_ID

                MyLog(ModuleType.AR_RECEIPT, ActionType.INSERT, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Success, MSG_KEY.Transfer_Data, {"receipt", RECEIPT_ID})

            Else
                ' The Open status is checked again right before the detail and header rows are
                ' rewritten.
                If Not Exist("dorvolio_ar_py", "var_id", {"var_id", "=", RECEIPT_ID, "AND", "var_status", "=", "Open"}, {"payment", RECEIPT_ID}, False) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Used, {"payment", RECEIPT_ID})
                    Exit Sub
                End If

                Insert_Detail(RECEIPT_ID)
                UpdateTable("dorvolio_ar_py", {"var_id", "=", RECEIPT_ID},
                            {"var_type", C_TYPE.Text.Trim,
                             "var_accid", T_ACC.Text.Trim,
                             "var_cusid", T_CUS.Text.Trim,
                             "var_claid", T_CLA.Text.Trim,
                             "var_ref", T_REF.Text.Trim,
                             "var_desc", T_REM.Text.Trim,
                             "var_pmttype", T_METH.Text.Trim,
                             "var_pmtref", T_PMT_REF.Text.Trim,
                             "var_modify", UID,
                             "dat_modify", Now,
                             "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                             "dou_disc", ToDoubleNoRound(T_DISC.T_1.Text.Trim),
                             "dou_app", ToDoubleNoRound(T_APP.T_1.Text.Trim),
                             "dou_amt", ToDoubleNoRound(T_CASH.T_1.Text.Trim),
                             "dou_net", ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR),
                             "var_cur", T_CUR.Text.Trim,
                             "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim),
                             "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                             "dou_fundisc", FUN_DISC,
                             "dou_funamt", FUN_CASH,
                             "dou_funapp", FUN_APP,
                             "dou_funnet", FUN_NET,
                             "dou_funar", FUN_AR_NET,
                             "var_empid", T_EMP.Text.Trim})

                MyLog(ModuleType.AR_RECEIPT, ActionType.Update, T_ID.Text.Trim)

                Loading_Message(MSG_TYPE.Success, MSG_KEY.Update_Success, {"receipt", RECEIPT_ID})
            End If

            ' Both calls run only when a save reaches its end. An early Exit Sub or an exception
            ' skips them.
            RemoveZero()
            MyStatus()

        Catch ex As Exception
            ' Any exception during the save is shown to the user as a save error with its message
            ' and is not rethrown.
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Save_Error, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Deleting only marks the row "Deleted"; the row stays in the table. It applies only to Open
    ''' receipts, and only after the user answers yes to the prompt.
    ''' </summary>
    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.ePermission, Permission.Delete, UCase(Me.Name)) Then Exit Sub

            If Exist("dorvolio_ar_py", "var_status", {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open"}, {}, False) Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.DeleteData, {"receipt", T_ID.Text.Trim}) = True Then
                    UpdateTable("dorvolio_ar_py", {"var_id", "=", T_ID.Text.Trim}, {"var_status", "Deleted"})
                    MyLog(ModuleType.AR_RECEIPT, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Success, MSG_KEY.Delete_Success, {"receipt", T_ID.Text.Trim})
                    ' The index is looked up for the deleted ID, then B_N is clicked in code.
                    ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Save_Error, {ex.Message})
        End Try
    End Sub

    Public Sub Click_Auto()
        Dim DOC_APP As Double = 0

        ' Commits any pending cell edit so the loop below reads current cell values.
        DGV.EndEdit()

        DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(ROW)
                                                             ' For each grid row, adds the stored dou_app of the
                                                             ' ID in column 0 to the value in column 3.
                                                             DOC_APP += GetData("dorvolio_ar_py", "dou_app", {"var_id", ROW.Cells(0).Value}) + ROW.Cells(3).Value
                                                         End Sub)

        ' The AUTOPAY dialog receives three values: the amount available (BALANCE plus applied
        ' plus cash, rounded to foreign decimals), the discount for the document date, and the
        ' decimal count. Example: 500 + 100 + 50 = 650.
        Dim FRM As New AUTOPAY({ToDouble(BALANCE + T_APP.TextValue + T_CASH.TextValue, P_DEC_AMT_FOR), DISCOUNT(D_DATE.Value.Date), P_DEC_AMT_FOR})

        ' Only an OK result applies the dialog's balance, then runs Calculate_Master after
        ' Calculate_AutoPay.
        If FRM.ShowDialog() = DialogResult.OK Then
            Me.Calculate_AutoPay(FRM.Balance)
            Calculate_Master()
        End If
    End Sub

End Class
