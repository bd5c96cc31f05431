Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form


    Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        ' The rate falls back to 1 here in the same way as in Click_Save.
        Dim V_RATE As Double = If(ToDoubleNoRound(Me.T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(Me.T_RATE1.Text.Trim))
        FUN_AR_NET = 0
        Dim CB As MySqlCommandBuilder

        ' Grid rows with a blank No cell are left out of the saved details.
        With DGV.Rows.Cast(Of DataGridViewRow).Where(Function(ow) ow.Cells(DGV_No.Index).Value.ToString <> "").ToList
            Dim _List As Object() = .Select(Function(Row) Row.Cells(DGV_No.Index).Value).ToArray

            Dim _SELECT As DataTable = Nothing
            ' The type text is matched ignoring case and surrounding spaces, and it must be one of
            ' these three types.
            Select Case Me.C_TYPE.Text.Trim.ToLower
                Case "sale return"
                    _SELECT = GetTable("dorvolio_ar_ret T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", _List}, Nothing, Nothing) 'Sale Return
                Case "credit note"
                    _SELECT = GetTable("dorvolio_ar_cn T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", _List}, Nothing, Nothing)
                Case "prepayment"
                    _SELECT = GetTable("dorvolio_ar_py T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", _List}, Nothing, Nothing)
            End Select

            ' Keying the table on var_id lets each referenced document's rate be found by its
            ' number.
            _SELECT.PrimaryKey = New DataColumn() {_SELECT.Columns(0)}

            .ForEach(Sub(ow)

                     End Sub)

            ' The existing detail rows for this refund are deleted before the new ones are
            ' written, so saving again replaces the lines instead of adding to them.
            DeleteTable("dorvolio_ar_rf_1", "var_id", "=", Num)
            DeleteTable("dorvolio_ar_rf_2", "var_id", "=", Num)

            ' The command builder creates the adapter's insert, update and delete commands from
            ' its select, so it must exist before Update is called.
            CB = New MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))

            ' AcceptChanges marks every row as Unchanged, so Da(1).Update below writes only rows
            ' changed after this point.
            DT_TEMP.AcceptChanges()
            DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(DRO As DataRow)

                                                         End Sub)

            DT_TEMP.AcceptChanges()
            DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(Row As DataRow)

                                                         End Sub)

            CB = New MySqlCommandBuilder(Da(1))
            Da(1).Update(DT_TEMP)
        End With
    End Sub

    ''' <summary>
    ''' This selects grid rows whose No value equals 0.
    ''' </summary>
    Sub RemoveZero()
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(ROW) ROW.Cells(DGV_No.Index).Value = 0).ToList.ForEach(Sub(Row As DataGridViewRow)
                                                                                                                    End Sub)
    End Sub

    Sub Click_New()
        Me.Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_AUTO, M_CREDIT_GLACC)
        Me.Clear()
        ' Click_Save treats this text as the signal to generate a new number.
        Me.T_ID.Text = "***NEW***"
        ' An empty tag makes Click_Save create a record instead of updating one.
        Me.M_SAVE.Tag = "" ' Click Save
        Me.M_ATTACH.Image = Nothing
        ARR_INDEX(22) = -1
        '-----
        Me.C_TYPE.SelectedIndex = -1
        Me.MyCurrency(1)
    End Sub

    Sub Click_Save()
        If Me.M_SAVE.Tag = "" Then
            ' MyPermission returning True means the action is refused.
            If MyPermission(FrmRep.AN, Permission.Create, UCase(Me.Name)) Then Exit Sub
        Else
            If MyPermission(FrmRep.AN, Permission.Update, UCase(Me.Name)) Then Exit Sub
        End If
        If Me.Permission_Save() Then Exit Sub

        Dim Num As String
        If Me.M_SAVE.Tag = "" Then
            If UCase(Me.T_ID.Text.Trim) = "***NEW***" Then
                'New
                Num = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AR-RF", "P2", 0})
                If Exist("dorvolio_ar_rf", "var_id", New Object() {"var_id", "=", Num}, New String() {"pay refund", Num}, True) Then Exit Sub
                Num = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AR-RF", "P2", 1})
            Else
                'Duplicate
                Num = Me.T_ID.Text.Trim
                ' In duplicate mode, the id typed in T_ID becomes the new number and must not
                ' already exist.
                If Exist("dorvolio_ar_rf", "var_id", New Object() {"var_id", "=", Num}, New String() {"pay refund", Num}, True) Then Exit Sub
            End If
        Else
            Num = Me.T_ID.Text.Trim
            ' An existing refund can only be changed while its status is Open.
            If Not Exist("dorvolio_ar_rf", "var_id", New Object() {"var_id", "=", Num, "AND", "var_status", "=", "Open"}, New String() {}, False) Then _
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Closed_Status, "Pay Refund") : Exit Sub
        End If

        ' A blank, zero or negative rate is treated as 1, so the functional amounts equal the
        ' foreign ones.
        Dim Rate As Double = If(ToDoubleNoRound(Me.T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(Me.T_RATE1.Text.Trim))
        Dim DOU_Amt As Double = ToDouble(Me.T_AMT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim DOU_APP As Double = ToDouble(Me.T_APP.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' The net is the amount plus the applied amount, not the difference. For example, amount
        ' 100.00, applied 20.00 and rate 4100 give net 120.00 and functional net 492000.
        Dim DOU_NET As Double = ToDouble(DOU_Amt + DOU_APP, P_DEC_AMT_FOR)

        ' Each functional amount is rounded on its own, so dou_funnet can differ from dou_funamt
        ' plus dou_funapp by one unit of rounding.
        Dim DOU_FUN_AMT As Double = ToDouble(DOU_Amt * Rate, P_DEC_AMT_FUN)
        Dim DOU_FUN_APP As Double = ToDouble(DOU_APP * Rate, P_DEC_AMT_FUN)
        Dim DOU_FUN_NET As Double = ToDouble(DOU_NET * Rate, P_DEC_AMT_FUN)
        If Me.M_SAVE.Tag = "" Then  'Save
            ' Insert_Detail must run before the header write, because it resets FUN_AR_NET and the
            ' header stores that value in dou_funar.
            Insert_Detail(Num)
            InsertTable("dorvolio_ar_rf", "var_id", Num, "var_type", Me.C_TYPE.Text.Trim, "var_accid", Me.T_ACC.Text.Trim, "var_cusid", Me.T_CUS.Text.Trim, "var_claid", Me.T_CLA.Text.Trim, _
                        "var_ref", Me.T_REF.Text.Trim, "var_desc", Me.T_DESC.Text.Trim, "var_pmttype", Me.T_METH.Text.Trim, "var_pmtref", Me.T_PMT_REF.Text.Trim, _
                        "var_create", UID, "dat_create", Now, "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_app", DOU_APP, "dou_amt", DOU_Amt, "dou_net", DOU_NET, "var_cur", Me.T_CUR.Text.Trim, "dou_rate", Rate, "dou_rate1", ToDouble(Me.T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funapp", DOU_FUN_APP, "dou_funamt", DOU_FUN_AMT, "dou_funnet", DOU_FUN_NET, "dou_funar", FUN_AR_NET)
            Me.T_ID.Text = Num
            Me.M_SAVE.Tag = "Save" ' Click Save
            Me.L_STATUS.Text = "Open"
            Loading_Message(MSG_TYPE.Save, MSG_KEY.Save_Success, "pay refund", Num)
        Else 'Update
            Insert_Detail(Num)
            UpdateTable("dorvolio_ar_rf", New Object() {"var_id", "=", Num}, "var_type", Me.C_TYPE.Text.Trim, "var_accid", Me.T_ACC.Text.Trim, "var_cusid", Me.T_CUS.Text.Trim, "var_claid", Me.T_CLA.Text.Trim, _
                        "var_ref", Me.T_REF.Text.Trim, "var_desc", Me.T_DESC.Text.Trim, "var_pmttype", Me.T_METH.Text.Trim, "var_pmtref", Me.T_PMT_REF.Text.Trim, _
                        "var_modify", UID, "dat_modify", Now, "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_app", DOU_APP, "dou_amt", DOU_Amt, "dou_net", DOU_NET, "var_cur", Me.T_CUR.Text.Trim, "dou_rate", Rate, "dou_rate1", ToDouble(Me.T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funapp", DOU_FUN_APP, "dou_funamt", DOU_FUN_AMT, "dou_funnet", DOU_FUN_NET, "dou_funar", FUN_AR_NET)
            Loading_Message(MSG_TYPE.Save, MSG_KEY.Update_Success, "pay refund", Num)
        End If
        ' This runs only after the details and header are written.
        RemoveZero()
        Me.MyStatus()
        DR = Windows.Forms.DialogResult.OK
    End Sub

    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.AN, Permission.Delete, UCase(Me.Name)) Then Exit Sub

            ' Only Open refunds can be deleted. Deleting only sets the status to Deleted, and the
            ' row stays in the table.
            If Exist("dorvolio_ar_rf", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.Confirm_Delete, "pay refund", Me.T_ID.Text.Trim) Then
                    UpdateTable("dorvolio_ar_rf", New Object() {"var_id", "=", Me.T_ID.Text.Trim}, "var_status", "Deleted")

                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Delete_Success, "pay refund", Me.T_ID.Text.Trim)

                    Me.L_STATUS.Text = "Deleted"
                    Me.MyStatus()
                    DR = Windows.Forms.DialogResult.OK
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Customize, ex.Message)
        End Try
    End Sub

    Sub Click_Preview()
        If MyPermission(FrmRep.AN, Permission.Print, UCase(Me.Name)) Then Exit Sub

        Dim FRM As New Rep1.RPT_RF
        With FRM
            ' The report reads these parameters by position: id, type, customer, title and
            ' currency.
            .Param.Add(Me.T_ID.Text.Trim)
            .Param.Add(Me.C_TYPE.Text.Trim)
            .Param.Add(Me.T_CUS.Text.Trim)
            '-------
            .Param.Add("AR-RF") 'Title
            .Param.Add(Me.T_CUR.Text.Trim)

            .ShowDialog()
        End With
    End Sub

    Sub Click_Post()
        Try
            ' Any tag other than POST takes the repost path, which requires the status to be
            ' Posted.
            If Me.M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.AN, Permission.Post, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ar_rf", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                    ' SysLockPeriod returning True means the refund's date falls in a locked
                    ' period, so nothing is posted.
                    If SysLockPeriod("pay refund", Me.T_ID.Text.Trim, Me.D_DATE.Value.Date) Then Exit Sub
                    If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.Confirm_Post, "pay refund", Me.T_ID.Text.Trim) Then
                        ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_1", "P1", Me.T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", 1)
                        Loading_Message(MSG_TYPE.Save, MSG_KEY.Post_Success, "Post")
                        ' The slot is set before B_N is clicked, so B_N's handler sees the new
                        ' value.
                        ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", Me.T_ID.Text.Trim, "")
                        Me.B_N.PerformClick()
                        DR = Windows.Forms.DialogResult.OK
                    End If
                End If
            Else
                If MyPermission(FrmRep.AN, Permission.Unpost, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ar_rf", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("pay refund", Me.T_ID.Text.Trim, Me.D_DATE.Value.Date) Then Exit Sub
                    ' A repost rewrites the refund, so it needs the save checks as well as Unpost
                    ' permission.
                    If Permission_Save() Then Exit Sub
                    If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.Confirm_UnPost, "pay refund", Me.T_ID.Text.Trim) Then
                        Dim Rate As Double = If(ToDoubleNoRound(Me.T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(Me.T_RATE1.Text.Trim))
                        Dim DOU_Amt As Double = ToDouble(Me.T_AMT.T_1.Text.Trim, P_DEC_AMT_FOR)
                        Dim DOU_APP As Double = ToDouble(Me.T_APP.T_1.Text.Trim, P_DEC_AMT_FOR)
                        Dim DOU_NET As Double = ToDouble(DOU_Amt + DOU_APP, P_DEC_AMT_FOR)

                        Dim DOU_FUN_AMT As Double = ToDouble(DOU_Amt * Rate, P_DEC_AMT_FUN)
                        Dim DOU_FUN_APP As Double = ToDouble(DOU_APP * Rate, P_DEC_AMT_FUN)
                        Dim DOU_FUN_NET As Double = ToDouble(DOU_NET * Rate, P_DEC_AMT_FUN)

                        ' A repost first saves the values currently on screen, so
                        ' DORVOLIO_PRO_POST_REFUND_2 works from the edited refund.
                        Insert_Detail(Me.T_ID.Text.Trim)

                        UpdateTable("dorvolio_ar_rf", New Object() {"var_id", "=", Me.T_ID.Text.Trim}, "var_type", Me.C_TYPE.Text.Trim, "var_accid", Me.T_ACC.Text.Trim, "var_cusid", Me.T_CUS.Text.Trim, "var_claid", Me.T_CLA.Text.Trim, _
                            "var_ref", Me.T_REF.Text.Trim, "var_desc", Me.T_DESC.Text.Trim, "var_pmttype", Me.T_METH.Text.Trim, "var_pmtref", Me.T_PMT_REF.Text.Trim, _
                            "var_modify", UID, "dat_modify", Now, "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                            "dou_app", DOU_APP, "dou_amt", DOU_Amt, "dou_net", DOU_NET, "var_cur", Me.T_CUR.Text.Trim, "dou_rate", Rate, "dou_rate1", ToDouble(Me.T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                            "dou_funapp", DOU_FUN_APP, "dou_funamt", DOU_FUN_AMT, "dou_funnet", DOU_FUN_NET, "dou_funar", FUN_AR_NET)

                        ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_2", "P1", Me.T_ID.Text.Trim, "P2", UID, "P3", 1, "P4", "AR-RF")
                        Loading_Message(MSG_TYPE.Save, MSG_KEY.Post_Success, "Repost")
                        ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", Me.T_ID.Text.Trim, "")
                        Me.B_N.PerformClick()
                        DR = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Customize, ex.Message)
        End Try
    End Sub

End Class
