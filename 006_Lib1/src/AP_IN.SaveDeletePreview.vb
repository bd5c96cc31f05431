' Saves, soft-deletes and previews a purchase invoice under the "AP-IN" module code. Click_Save
' checks permissions, settles the invoice id and recalculates tax. It converts each
' foreign-currency total to functional currency with the entered rate, writes the detail rows and
' then the header row, and reruns the payment-status procedure. Click_Delete marks an Open invoice
' as Deleted and refreshes status the same way. Both rely on form state: an empty M_SAVE.Tag means
' a new record, and both finish by storing the record's position in ARR_INDEX(7) and clicking B_N.
Imports CustomClass.CustomModule

Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' M_SAVE.Tag selects the mode: empty means insert, and after a successful insert it becomes
    ''' "SAVE" so the next save on the same form takes the update branch.
    ''' </summary>
    Public Sub Click_Save()
        Try
            'PERMISSION
            If M_SAVE.Tag = "" Then
                ' MyPermission returning True means the action is refused. New records need the
                ' Add right, while existing ones need Update and must also pass the hide-cost
                ' check.
                If MyPermission(FrmRep.AP_IN, Permission.Add, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.AP_IN, Permission.Update, UCase(Me.Name)) Then Exit Sub
                If MyPermissionHideCost() Then Exit Sub
            End If
            ' A further save check keyed on the selected invoice type can also stop the save.
            If Permission_Save(C_TYPE.Text.Trim, "SAVE") = True Then Exit Sub

            Dim VAR_ID As String = Nothing

            If M_SAVE.Tag = "" Then
                ' The "***NEW***" placeholder asks for an automatic number. The id checked for a
                ' clash comes from the prefix function called with P2 = 0, and the id actually
                ' stored comes from a second call with P2 = 1.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    VAR_ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AP-IN", "P2", 0})    'VAR_ID
                    If Exist("dorvolio_ap_in", "var_id", New Object() {"var_id", "=", VAR_ID}, New String() {"purchase", VAR_ID}, True) Then Exit Sub
                    VAR_ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AP-IN", "P2", 1})
                Else 'IN CASE , EDIT
                    ' A hand-typed id in insert mode is accepted only if no header row already
                    ' uses it.
                    VAR_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ap_in", "var_id", New Object() {"var_id", "=", VAR_ID}, New String() {"purchase", VAR_ID}, True) Then Exit Sub
                End If
            Else
                VAR_ID = T_ID.Text.Trim
                ' In update mode the header must exist and still have status Open; posted or
                ' deleted invoices get the NoPostNoDelete warning and are left unchanged.
                If Not Exist("dorvolio_ap_in", "var_id", New Object() {"var_id", "=", VAR_ID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.NoPostNoDelete, New String() {"Purchase Invoice"})
                    Exit Sub
                End If
                If Permission_Post(VAR_ID) Then Exit Sub
            End If
            ' Tax is recalculated before any total is read, so the saved amounts match the current
            ' lines.
            Calculate_Tax()
            ' A rate of zero or below is treated as 1, making functional amounts equal to foreign
            ' ones. For example, a rate of 35.5 with a subtotal of 100.00 gives 3550.00, but a
            ' rate of 0 gives 100.00.
            Dim L_RATE1 As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            ' Each amount is first rounded to foreign-currency decimals, then multiplied by the
            ' rate and rounded again to functional-currency decimals.
            Dim L_DOU_FUNSUB As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * L_RATE1, P_DEC_AMT_FUN)
            Dim L_DOU_FUNDISDOL As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * L_RATE1, P_DEC_AMT_FUN)
            Dim L_DOU_FUNTAXDOL As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * L_RATE1, P_DEC_AMT_FUN)
            Dim L_DOU_FUN_WHT As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * L_RATE1, P_DEC_AMT_FUN)

            Dim L_DOU_FUNNET As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * L_RATE1, P_DEC_AMT_FUN)

            If M_SAVE.Tag = "" Then
                ' Detail rows are written before the header in both branches. The header stores
                ' the raw rate from T_RATE1, so a rate of 0 is saved as 0 even though the
                ' functional amounts were computed with 1.
                Insert_Detail(VAR_ID)
                InsertTable("dorvolio_ap_in", _
                            "var_id", VAR_ID, _
                            "var_type", C_TYPE.Text.Trim, _
                             "var_venid", T_VEN.Text.Trim, _
                             "var_claid", T_CLA.Text.Trim, _
                             "var_term", T_TERM.Text.Trim, _
                             "var_ref", T_REF.Text.Trim, _
                             "var_desc", T_REM.Text.Trim, _
                             "var_create", UID, _
                             "dat_create", Now, _
                             "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                             "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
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
                             "dou_funsub", L_DOU_FUNSUB, _
                             "dou_fundisdol", L_DOU_FUNDISDOL, _
                             "dou_funtaxdol", L_DOU_FUNTAXDOL, _
                             "dou_funtaxdol1", L_DOU_FUN_WHT, _
                             "dou_funnet", L_DOU_FUNNET, _
                             "var_po", T_PO.Text.Trim, _
                             "var_cal_ac", TXT_HIDE(3).Text.Trim, _
                             "dou_cal_ac", ToDouble(TXT_HIDE(4).Text.Trim, P_DEC_PER_SYS), _
                             "var_carid", T_CAR.Text.Trim _
                             )
                'Update form
                L_STATUS.Text = "Open"
                'CHANGE SAVE MENU
                M_SAVE.Tag = "SAVE"
                ' T_ID is given the new id here because the status procedure and the index lookup
                ' below read it from the text box.
                T_ID.Text = VAR_ID
                'Audit Trail(Insert)
                MyLog(ModuleType.Purchase, ActionType.Insert, VAR_ID)
                ' The insert is logged to the audit trail before the success message, and the
                ' update branch does the same.
                Loading_Message(MSG_TYPE.Complete, MSG_KEY.SaveSuccess, New String() {"purchase", VAR_ID})
            Else
                ' The update rewrites the same columns as the insert but fills the modify user and
                ' time instead of the create fields. Both dates keep the picker's date with the
                ' current time of day attached.
                Insert_Detail(VAR_ID)
                UpdateTable("dorvolio_ap_in", _
                            New Object() {"var_id", "=", VAR_ID}, _
                            New Object() { _
                             "var_type", C_TYPE.Text.Trim, _
                             "var_venid", T_VEN.Text.Trim, _
                             "var_claid", T_CLA.Text.Trim, _
                             "var_term", T_TERM.Text.Trim, _
                             "var_ref", T_REF.Text.Trim, _
                             "var_desc", T_REM.Text.Trim, _
                             "var_modify", UID, _
                             "dat_modify", Now, _
                             "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                             "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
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
                             "dou_funsub", L_DOU_FUNSUB, _
                             "dou_fundisdol", L_DOU_FUNDISDOL, _
                             "dou_funtaxdol", L_DOU_FUNTAXDOL, _
                             "dou_funtaxdol1", L_DOU_FUN_WHT, _
                             "dou_funnet", L_DOU_FUNNET, _
                             "var_po", T_PO.Text.Trim, _
                              "var_cal_ac", TXT_HIDE(3).Text.Trim, _
                              "dou_cal_ac", ToDouble(TXT_HIDE(4).Text.Trim, P_DEC_PER_SYS), _
                              "var_carid", T_CAR.Text.Trim _
                             })
                'Audit Trail(Update)
                MyLog(ModuleType.Purchase, ActionType.Update, VAR_ID)
                Loading_Message(MSG_TYPE.Complete, MSG_KEY.UpdateSuccess, New String() {"purchase", VAR_ID})
            End If
            'UPDATE STATUS INVOICE
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", _
                            "P1", "AP-IN", _
                            "P2", T_ID.Text.Trim, _
                            "P3", T_CUR.Text.Trim)
            ' This runs after either branch. INDEX_NUM finds the saved record's position, and
            ' clicking B_N then runs that button's own handler with this position in place.
            ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", T_ID.Text.Trim, "")
            B_N.PerformClick()
        Catch ex As Exception
            ' Any exception from any step above ends the save with a general error message showing
            ' the exception text.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.General, New String() {ex.Message})
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Deletion is a status change to Deleted, not a row removal. Afterwards Click_Save's Open
    ''' check rejects further edits to that invoice.
    ''' </summary>
    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.AP_IN, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            If MyPermissionHideCost() Then Exit Sub

            ' Only an invoice whose status is Open can be deleted. For any other status the method
            ' ends silently, with no message.
            If Exist("dorvolio_ap_in", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim()}, New String() {}, False) Then

                ' For a Question message the return value is the user's answer, and declining
                ' leaves the record untouched.
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.FxDelete, New String() {"purchase", T_ID.Text.Trim()}) Then
                    UpdateTable("dorvolio_ap_in", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})

                    ' Payment status is refreshed after the status change so it reflects the
                    ' invoice now being Deleted.
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", _
                            "P1", "AP-IN", _
                            "P2", T_ID.Text.Trim, _
                            "P3", T_CUR.Text.Trim)

                    'Audit Trail(DELETE)
                    MyLog(ModuleType.Purchase, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.DeleteSuccess, New String() {"purchase", T_ID.Text.Trim})

                    ' This ends the same way as a save: the record's index is stored and B_N's
                    ' handler is run.
                    ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Failures in the update, the procedure or the logging are reported with the exception
            ' text and stop the method.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.General, New String() {ex.Message})
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Preview needs the Preview right and the hide-cost check, but it does not save the invoice
    ''' first, so it reflects only what is already stored.
    ''' </summary>
    Public Sub Click_Preview()
        'PERMISSION
        If MyPermission(FrmRep.AP_IN, Permission.Preview, UCase(Me.Name)) Then
            Exit Sub
        End If
        If MyPermissionHideCost() Then Exit Sub

        Dim f As New Rep1.RPT_IN
        With f
            .Text = "Purchase / Receive Inventory"
            ' Parameters are added in a fixed order: id, type, vendor, module code "AP-IN" and
            ' currency.
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_VEN.Text.Trim)
            .Param.Add("AP-IN")
            .Param.Add(T_CUR.Text.Trim)
            ' ShowDialog keeps the report modal, so the invoice form waits until the report window
            ' is closed.
            .ShowDialog()
        End With
    End Sub

End Class
