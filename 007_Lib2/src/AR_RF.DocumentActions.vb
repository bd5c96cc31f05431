' Saves, soft-deletes, previews, posts and reposts the customer refund shown on the AR_RF form.
' Click_Save and the repost branch of Click_Post both call Insert_Detail before writing the header
' row, because Insert_Detail computes FUN_AR_NET, which the header stores as dou_funar.
' Insert_Detail deletes the stored dorvolio_ar_rf_1 and dorvolio_ar_rf_2 rows for the number and
' writes Ds.Tables(0) and DT_TEMP back through Da(0) and Da(1). An empty M_SAVE.Tag marks a refund
' not yet saved, and T_RATE1 converts document-currency amounts to home amounts, with 1 used when
' it is zero or below.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds both detail tables for refund Num from the grid and DT_TEMP, and leaves FUN_AR_NET
    ''' holding the home value the refund clears on the credit documents.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        ' A rate of zero or below becomes 1, so foreign amounts pass through to home amounts
        ' unchanged.
        Dim DOU_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        FUN_AR_NET = 0
        ' CStr of an empty cell gives "", so only rows carrying a credit number are kept; the
        ' cell's Tag holds the credit's var_id used as the lookup key below.
        Dim List As List(Of DataGridViewRow) = (From IT As DataGridViewRow In DGV.Rows Where CStr(IT.Cells(C_NO.Name).Value) <> "").ToList
        Dim OB_LIST() As Object = (From IT In List Select CType(IT.Cells(C_NO.Name).Tag, Object)).ToArray
        Dim TB_DUMMY As DataTable = Nothing
        ' The lower-cased type picks the table that holds each credit document's own rate, fetched
        ' for all listed ids in one query.
        Select Case C_TYPE.Text.Trim.ToLower
            Case "sale return"
                TB_DUMMY = GetTable("dorvolio_ar_ret T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", OB_LIST}, Nothing, Nothing)
            Case "credit note"
                TB_DUMMY = GetTable("dorvolio_ar_cn T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", OB_LIST}, Nothing, Nothing)
            Case "prepayment"
                TB_DUMMY = GetTable("dorvolio_ar_py T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", OB_LIST}, Nothing, Nothing)
        End Select
        ' A key on var_id lets Rows.Find below locate a credit by the grid Tag.
        TB_DUMMY.PrimaryKey = New DataColumn() {TB_DUMMY.Columns(0)}
        ' One dorvolio_ar_rf_1 row for each credit refunded (9) or applied to accounts (8), home
        ' amounts at the refund's rate; FUN_AR_NET adds what the credits clear at their own rate.
        Dim Line As Integer = 0
        List.ForEach(Sub(IT)
                         Dim Amt As Double = ToDouble(IT.Cells(9).Value, P_DEC_AMT_FOR), App As Double = ToDouble(IT.Cells(8).Value, P_DEC_AMT_FOR)
                         ' Rows with nothing refunded or applied are skipped and take no line
                         ' number, so Line stays consecutive.
                         If Amt = 0 AndAlso App = 0 Then Exit Sub
                         Dim Doc As DataRow = TB_DUMMY.Rows.Find(IT.Cells(C_NO.Name).Tag)
                         Line += 1
                         Ds.Tables(0).Rows.Add(Num, Line, IT.Cells(C_NO.Name).Tag, T_CLA.Text.Trim, NullOK(IT.Cells(7).Value), Amt, App,
                                               ToDouble(Amt * DOU_RATE, P_DEC_AMT_FUN), ToDouble(App * DOU_RATE, P_DEC_AMT_FUN))
                         ' Example: Amt 100, App 50, refund rate 1.2, credit rate 1.1 gives detail
                         ' home amounts 120 and 60 but adds 165 to FUN_AR_NET; a credit not found
                         ' in TB_DUMMY falls back to the refund rate and adds 180.
                         FUN_AR_NET += ToDouble((Amt + App) * If(Doc Is Nothing, DOU_RATE, ToDoubleNoRound(Doc(1))), P_DEC_AMT_FUN)
                     End Sub)
        ' Removing the stored detail first makes a re-save replace the lines instead of adding a
        ' second set.
        DeleteTable("dorvolio_ar_rf_1", "var_id", "=", Num)
        DeleteTable("dorvolio_ar_rf_2", "var_id", "=", Num)
        ' The command builder supplies the insert command Da(0) needs; the rows added above are in
        ' Added state, so Update inserts them.
        Dim BUILDER As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
        'detail
        DT_TEMP.AcceptChanges()
        DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(ROW)
                                                         ROW("var_id") = Num
                                                     End Sub)
        ' SetAdded works only on Unchanged rows, so the var_id edits must be committed before it
        ' is called.
        DT_TEMP.AcceptChanges()
        ' Written as new rows: the stored ones were deleted above.
        DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(ROW)
                                                         ROW.SetAdded()
                                                     End Sub)
        BUILDER = New MySqlCommandBuilder(Da(1))
        Da(1).Update(DT_TEMP)
    End Sub

    ''' <summary>
    ''' Removes every grid row whose C_ADJUST is not ticked (an empty cell counts as unticked),
    ''' except the new-row placeholder; Index is read fresh each time, so earlier removals do not
    ''' shift the target.
    ''' </summary>
    Sub RemoveZero()
        Dim LIST As List(Of DataGridViewRow) = (From IT As DataGridViewRow In DGV.Rows Where Not CBool(IT.Cells(C_ADJUST.Name).Value)).ToList
        LIST.ForEach(Sub(IT)
                         Dim NO As Integer = IT.Index
                         If Not NO = DGV.NewRowIndex Then DGV.Rows.RemoveAt(NO)
                     End Sub)
    End Sub

    ''' <summary>
    ''' Resets the form to a blank refund; "***NEW***" and the empty M_SAVE.Tag together send the
    ''' next save down the create path.
    ''' </summary>
    Sub Click_New()
        Me.Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_AUTO, M_CREDIT_GLACC)
        Me.Clear()
        Me.T_ID.Text = "***NEW***"
        Me.M_SAVE.Tag = "" ' Click Save
        Me.M_ATTACH.Image = Nothing
        ' Clears the stored position of this document.
        ARR_INDEX(22) = -1
        '-----
        Me.C_TYPE.SelectedIndex = -1
        Me.MyCurrency(1)
    End Sub

    Sub Click_Save()
        If Me.M_SAVE.Tag = "" Then
            ' MyPermission returning True means access is refused, so the save stops.
            If MyPermission(FrmRep.AN, Permission.Create, UCase(Me.Name)) Then Exit Sub
        Else
            If MyPermission(FrmRep.AN, Permission.Update, UCase(Me.Name)) Then Exit Sub
        End If
        If Me.Permission_Save() Then Exit Sub

        Dim Num As String
        If Me.M_SAVE.Tag = "" Then
            ' "***NEW***" asks for a generated number; any other text is a typed number, which
            ' must not already exist.
            If UCase(Me.T_ID.Text.Trim) = "***NEW***" Then
                'New
                Num = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AR-RF", "P2", 0})
                If Exist("dorvolio_ar_rf", "var_id", New Object() {"var_id", "=", Num}, New String() {"pay refund", Num}, True) Then Exit Sub
                Num = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AR-RF", "P2", 1})
            Else
                'Duplicate
                Num = Me.T_ID.Text.Trim
                If Exist("dorvolio_ar_rf", "var_id", New Object() {"var_id", "=", Num}, New String() {"pay refund", Num}, True) Then Exit Sub
            End If
        Else
            Num = Me.T_ID.Text.Trim
            ' An existing refund can only be changed while its status is Open.
            If Not Exist("dorvolio_ar_rf", "var_id", New Object() {"var_id", "=", Num, "AND", "var_status", "=", "Open"}, New String() {}, False) Then _
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Closed_Status, "Pay Refund") : Exit Sub
        End If

        ' Example: amount 200, applied 50, rate 1.5 give net 250 and home amounts 300, 75 and 375;
        ' each home value is rounded on its own to P_DEC_AMT_FUN.
        Dim Rate As Double = If(ToDoubleNoRound(Me.T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(Me.T_RATE1.Text.Trim))
        Dim DOU_Amt As Double = ToDouble(Me.T_AMT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim DOU_APP As Double = ToDouble(Me.T_APP.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim DOU_NET As Double = ToDouble(DOU_Amt + DOU_APP, P_DEC_AMT_FOR)

        Dim DOU_FUN_AMT As Double = ToDouble(DOU_Amt * Rate, P_DEC_AMT_FUN)
        Dim DOU_FUN_APP As Double = ToDouble(DOU_APP * Rate, P_DEC_AMT_FUN)
        Dim DOU_FUN_NET As Double = ToDouble(DOU_NET * Rate, P_DEC_AMT_FUN)
        If Me.M_SAVE.Tag = "" Then  'Save
            ' Must run before the header is written, since it sets FUN_AR_NET stored as dou_funar.
            Insert_Detail(Num)
            ' dat_date joins the chosen date with the current time of day.
            InsertTable("dorvolio_ar_rf", "var_id", Num, "var_type", Me.C_TYPE.Text.Trim, "var_accid", Me.T_ACC.Text.Trim, "var_cusid", Me.T_CUS.Text.Trim, "var_claid", Me.T_CLA.Text.Trim, _
                        "var_ref", Me.T_REF.Text.Trim, "var_desc", Me.T_DESC.Text.Trim, "var_pmttype", Me.T_METH.Text.Trim, "var_pmtref", Me.T_PMT_REF.Text.Trim, _
                        "var_create", UID, "dat_create", Now, "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_app", DOU_APP, "dou_amt", DOU_Amt, "dou_net", DOU_NET, "var_cur", Me.T_CUR.Text.Trim, "dou_rate", Rate, "dou_rate1", ToDouble(Me.T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funapp", DOU_FUN_APP, "dou_funamt", DOU_FUN_AMT, "dou_funnet", DOU_FUN_NET, "dou_funar", FUN_AR_NET)
            Me.T_ID.Text = Num
            ' Later saves of this refund now take the update path.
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
        ' Grid rows not marked for adjustment are cleared once the refund is stored.
        RemoveZero()
        Me.MyStatus()
        DR = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Deletion only marks an Open refund as Deleted after confirmation; the rows stay in the
    ''' database, and any exception is shown as a message.
    ''' </summary>
    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.AN, Permission.Delete, UCase(Me.Name)) Then Exit Sub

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

    ''' <summary>
    ''' Opens the refund report with ID, type, customer, the "AR-RF" title and currency, added in
    ''' that order.
    ''' </summary>
    Sub Click_Preview()
        If MyPermission(FrmRep.AN, Permission.Print, UCase(Me.Name)) Then Exit Sub

        Dim FRM As New Rep1.RPT_RF
        With FRM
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
            ' A Tag of "POST" posts an Open refund; any other value reposts one already Posted.
            If Me.M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.AN, Permission.Post, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ar_rf", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                    ' SysLockPeriod returning True stops posting into a locked period for the
                    ' refund's date.
                    If SysLockPeriod("pay refund", Me.T_ID.Text.Trim, Me.D_DATE.Value.Date) Then Exit Sub
                    If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.Confirm_Post, "pay refund", Me.T_ID.Text.Trim) Then
                        ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_1", "P1", Me.T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", 1)
                        Loading_Message(MSG_TYPE.Save, MSG_KEY.Post_Success, "Post")
                        ' After posting, the refund's index is stored and B_N is clicked.
                        ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", Me.T_ID.Text.Trim, "")
                        Me.B_N.PerformClick()
                        DR = Windows.Forms.DialogResult.OK
                    End If
                End If
            Else
                If MyPermission(FrmRep.AN, Permission.Unpost, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ar_rf", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", Me.T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("pay refund", Me.T_ID.Text.Trim, Me.D_DATE.Value.Date) Then Exit Sub
                    ' Reposting also rewrites the refund, so the save check applies here too.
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

                        ' Posting procedure 2 runs only after the detail and header rows have been
                        ' rewritten.
                        ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_2", "P1", Me.T_ID.Text.Trim, "P2", UID, "P3", 1, "P4", "AR-RF")
                        Loading_Message(MSG_TYPE.Save, MSG_KEY.Post_Success, "Repost")
                        ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", Me.T_ID.Text.Trim, "")
                        Me.B_N.PerformClick()
                        DR = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in posting or reposting is shown as an error message instead of being
            ' raised.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Customize, ex.Message)
        End Try
    End Sub

End Class
