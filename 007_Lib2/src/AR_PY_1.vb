' Runs the posting commands of the receipt form AR_PY and opens the related forms and dialogs for
' a receipt. Post, repost and delete-posted each check the same things in order: permission, the
' status of the dorvolio_ar_py row for T_ID, and the period lock. Each exits at the first check
' that fails, and only then asks for confirmation and runs a stored procedure. After a successful
' action, and after opening the journal view, the target record's INDEX_NUM is stored in ARR_INDEX
' and that form's B_N is clicked. The credit command gives AR_PY_APP a copy of DT_TEMP and merges
' the dialog's rows back when it returns OK.
Imports CustomClass.CustomModule
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' M_ACTION_1.Tag picks the branch. The exact text POST needs status Open, and any other tag is
    ''' treated as repost, which needs status Posted. Any exception is caught below and shown as a
    ''' warning, and the calls that already ran are not undone by this method.
    ''' </summary>
    Public Sub Click_Post()
        Try

            If M_ACTION_1.Tag = "POST" Then

                ' MyPermission returns True to refuse and Exist returns False when no row matches,
                ' so each guard leaves before any database call.
                If MyPermission(CustomClass.CustomModule.FrmRep.AR_RF, CustomClass.CustomModule.Permission._Post, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ar_py", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = False Then Exit Sub
                If SysLockPeriod("receipt", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub

                If Loading_Message(MSG_TYPE._Question, MSG_KEY.Post, "receipt", T_ID.Text.Trim) = True Then

                    ' Plain posting passes -1 for P3 and P4. Repost uses DORVOLIO_PRO_POST_AR_PY_2
                    ' with P3 = 1, and delete-posted uses the same procedure with P3 = 0.
                    ExecuteProcedue("DORVOLIO_PRO_POST_AR_PY_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1)
                    MyLog(ModuleType.AR_RF, ActionType._Post, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE._Information, MSG_KEY.Successfully, "Post")

                    ' Posting, repost and delete-posted all end the same way: they store this
                    ' receipt's INDEX_NUM under ModuleType.AR_PY, then click B_N.
                    ARR_INDEX(ModuleType.AR_PY) = INDEX_NUM("dorvolio_ar_py", T_ID.Text.Trim, "")
                    B_N.PerformClick()

                End If

            Else

                If MyPermission(CustomClass.CustomModule.FrmRep.AR_RF, CustomClass.CustomModule.Permission._Unpost, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ar_py", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = False Then Exit Sub
                If SysLockPeriod("receipt", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                ' Only the repost branch also checks Permission_Save for the receipt type, and
                ' True aborts it.
                If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub


                If Loading_Message(MSG_TYPE._Question, MSG_KEY.Repost, "receipt", T_ID.Text.Trim) = True Then

                    ' These raw foreign amounts go unrounded into dou_disc, dou_app and dou_amt.
                    ' The fun* columns take the rounded, rate-converted versions.
                    Dim DISC_V As Double = CDbl(T_DISC.T_1.Text.Trim)
                    Dim APP_V As Double = CDbl(T_APP.T_1.Text.Trim)
                    Dim CASH_V As Double = CDbl(T_CASH.T_1.Text.Trim)

                    'update reference
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS",
                                                 "P1", "AR-PY",
                                                 "P2", T_ID.Text.Trim,
                                                 "P3", T_CUR.Text.Trim)

                    ' A rate of zero, a negative rate, or text that converts to one of these
                    ' becomes 1, so the functional amounts then equal the foreign ones. dou_rate
                    ' below still stores the unadjusted value, for example 0.
                    Dim T_RATE1_A As Double = If(CustomClass.CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, CustomClass.CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim))

                    ' Each amount is converted at P_DEC_AMT_FOR, multiplied by the rate, and the
                    ' product is taken at P_DEC_AMT_FUN. For example, discount 10, applied 20,
                    ' cash 100 at rate 1.5 give DIS_A 15, APP_A 30 and CSH_A 150.
                    Dim DIS_A As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * T_RATE1_A, P_DEC_AMT_FUN)
                    Dim CSH_A As Double = ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * T_RATE1_A, P_DEC_AMT_FUN)
                    Dim APP_A As Double = ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * T_RATE1_A, P_DEC_AMT_FUN)
                    ' The three products are computed again in the same way and their sum is taken
                    ' at P_DEC_AMT_FUN. With the numbers above NET_A is 195, while dou_net in
                    ' foreign currency is 130.
                    Dim NET_A As Double = ToDouble(ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * T_RATE1_A, P_DEC_AMT_FUN) +
                                                   ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * T_RATE1_A, P_DEC_AMT_FUN) +
                                                   ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * T_RATE1_A, P_DEC_AMT_FUN), P_DEC_AMT_FUN) ' CURRENCY AMOUNT 


                    ' Details and the header are saved before DORVOLIO_PRO_POST_AR_PY_2 runs with P3 =
                    ' 1, so the repost comes after the values on screen are written.
                    Insert_Detail(T_ID.Text.Trim)


                    ' CDbl throws on empty or non-numeric amount text. The amounts are converted
                    ' before the status update and Insert_Detail, so nothing is written then.
                    UpdateTable("dorvolio_ar_py", New Object() {"var_id", "=", T_ID.Text.Trim},
                                             "var_type", C_TYPE.Text.Trim,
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
                                             "dou_disc", DISC_V,
                                             "dou_app", APP_V,
                                             "dou_amt", CASH_V,
                                             "dou_net", ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR),
                                             "var_cur", T_CUR.Text.Trim,
                                             "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim),
                                             "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                                             "dou_fundisc", DIS_A,
                                             "dou_funamt", CSH_A,
                                             "dou_funapp", APP_A,
                                             "dou_funnet", NET_A,
                                             "dou_funar", FUN_AR_NET)

                    ' P3 = 1 distinguishes this repost call from the delete-posted call to the
                    ' same procedure.
                    ExecuteProcedue("DORVOLIO_PRO_POST_AR_PY_2",
                                                 "P1", T_ID.Text.Trim,
                                                 "P2", UID,
                                                 "P3", 1)

                    MyLog(ModuleType.AR_RF, ActionType._Repost, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE._Information, MSG_KEY.Successfully, "Repost")
                    ARR_INDEX(ModuleType.AR_PY) = INDEX_NUM("dorvolio_ar_py", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If

            End If

        Catch ex As Exception
            ' Errors from conversions, the guards or the procedures all end here as a warning
            ' message.
            Loading_Message(MSG_TYPE._Warning, MSG_KEY.Warning, ex.Message)
            Exit Sub
        End Try


    End Sub
    ''' <summary>
    ''' Removes the posting of a receipt whose status is Posted by running DORVOLIO_PRO_POST_AR_PY_2
    ''' with P3 = 0. It passes the same permission, status and period-lock checks as reposting, but
    ''' not Permission_Save.
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try

            If MyPermission(CustomClass.CustomModule.FrmRep.AR_RF, CustomClass.CustomModule.Permission._Delete_Posted_Transaction, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_ar_py", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = False Then Exit Sub
            If SysLockPeriod("receipt", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub


            ' MyEditVendor(1) returning True is one more abort condition. It is checked after the
            ' period lock and before the confirmation prompt.
            If MyEditVendor(1) Then Exit Sub

            If Loading_Message(MSG_TYPE._Question, MSG_KEY.Delete_Posted_Transaction, "receipt", T_ID.Text.Trim) = True Then

                ' Only the receipt id and user are passed. Unlike repost, nothing on screen is
                ' saved first.
                ExecuteProcedue("DORVOLIO_PRO_POST_AR_PY_2",
                                                 "P1", T_ID.Text.Trim,
                                                 "P2", UID,
                                                 "P3", 0)

                MyLog(ModuleType.AR_RF, ActionType._Delete_Posted_Transaction, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE._Information, MSG_KEY.Successfully, "Delete Posted Transaction")

                ARR_INDEX(ModuleType.AR_PY) = INDEX_NUM("dorvolio_ar_py", T_ID.Text.Trim, "")
                B_N.PerformClick()

            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE._Warning, MSG_KEY.Warning, ex.Message)
            Exit Sub
        End Try


    End Sub
    ''' <summary>
    ''' Opens the journal linked to a posted receipt in GL_JE. The permission is checked against the
    ''' name GL_JE rather than this form's name.
    ''' </summary>
    Public Sub Click_View()
        If MyPermission(CustomClass.CustomModule.FrmRep.AR_RF, CustomClass.CustomModule.Permission._View, "GL_JE") Then Exit Sub

        ' COALESCE turns a missing int_jid into 0, so _DT(0)(0) is not DBNull. No row means the
        ' receipt is not Posted, and nothing opens.
        Dim _DT As DataTable = GetTable("dorvolio_ar_py T", "COALESCE(T.int_jid, 0)", Nothing, New Object() {"T.var_id", "=", Me.T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"}, Nothing, Nothing)

        If _DT.Rows.Count > 0 Then

            ' An open GL_JE child is reused if GetChild finds one, otherwise a new form is
            ' created.
            Dim C As Form = GetChild("GL_JE", "GL_JE")
            Dim F As CustomClass.GL_JE = Nothing
            If IsNothing(C) Then
                F = New CustomClass.GL_JE
            Else
                F = C
            End If

            With F
                .BringToFront()
                .MdiParent = CustomClass.CustomModule.F
                .Show()

                ' The journal form is shown first, and then its index is set and its B_N clicked.
                ' This is the same pair used after posting, but aimed at FrmRep.GL_JE and
                ' dorvolio_gl_je.
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("dorvolio_gl_je", _DT(0)(0), "")
                .B_N.PerformClick()
            End With

        End If
    End Sub

    ''' <summary>
    ''' Opens the RPT_PY report modally. Its Param list receives, in order, the receipt id, the
    ''' type, the customer, the fixed code AR-PY, the currency and P_DEC_AMT_FOR.
    ''' </summary>
    Public Sub Click_Preview()
        If MyPermission(CustomClass.CustomModule.FrmRep.AR_RF, CustomClass.CustomModule.Permission._Preview, UCase(Me.Name)) Then Exit Sub

        Dim F As New Rep1.RPT_PY
        With F
            .Text = "Receive Payment"
            .Param.Add(Me.T_ID.Text.Trim)
            .Param.Add(Me.C_TYPE.Text.Trim)
            .Param.Add(Me.T_CUS.Text.Trim)
            .Param.Add("AR-PY")
            .Param.Add(Me.T_CUR.Text.Trim)
            .Param.Add(P_DEC_AMT_FOR)
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Only M_T1 is handled, and any other sender does nothing. An open AR_RF child is reused, or a
    ''' new one is made.
    ''' </summary>
    Public Sub Click_Transaction(sender As ToolStripMenuItem)
        If sender Is M_T1 Then 'Click Recieve Fund
            If MyPermission(CustomClass.CustomModule.FrmRep.AR_RF, CustomClass.CustomModule.Permission._View, "AR_RF") Then Exit Sub

            Dim C As Form = GetChild("AR_RF", "AR_RF")
            Dim F As AR_RF = Nothing
            If IsNothing(C) Then
                F = New AR_RF
            Else
                F = C
            End If

            With F

                .BringToFront()
                .MdiParent = CustomClass.CustomModule.F
                .Show()
                .WindowState = FormWindowState.Normal
                ' M_NEW is clicked before MyGenerateFromDocument, so the generated data goes into
                ' a new AR_RF record built from this receipt's id and table.
                .M_NEW.PerformClick()
                .MyGenerateFromDocument(Me.T_ID.Text.Trim, "dorvolio_ar_py")

            End With

        End If
    End Sub
    ''' <summary>
    ''' Applies credit through AR_PY_APP, either to the selected invoice row or to this receipt as a
    ''' prepayment. Nothing happens unless the customer exists in dorvolio_mt_cus. There is no Try here,
    ''' so conversion errors reach the caller.
    ''' </summary>
    Public Sub Click_Credit_GLAcc()
        If Exist("dorvolio_mt_cus", "var_id", New Object() {"var_id", "=", Me.T_CUS.Text.Trim}, New String() {"customer", Me.T_CUS.Text.Trim}, False) Then
            ' Commits any cell still being edited, so the grid values read below include it.
            DGV.EndEdit()

            Select Case C_TYPE.Text.Trim

                Case "Apply to Sale Invoice"
                    ' With no current cell the invoice path does nothing.
                    If Not IsNothing(DGV.CurrentCell) Then


                        Dim RowsIndex = DGV.Rows(DGV.CurrentCell.RowIndex)
                        Dim F As New AR_PY_APP

                        With F
                            .Params.Add(T_CUS.Text.Trim)
                            .Params.Add(T_ID.Text.Trim)
                            ' Params are positional: customer, receipt id, invoice number from
                            ' cell 0, the three decimal settings, then the unrounded rate.
                            .Params.Add(RowsIndex.Cells(0).Value)
                            .Params.Add(P_DEC_AMT_FOR)
                            .Params.Add(P_DEC_AMT_FUN)
                            .Params.Add(P_DEC_RATE_FOR)
                            .Params.Add(CustomClass.CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim))
                            ' The dialog works on a copy of DT_TEMP. If it is cancelled, this
                            ' form's table is left as it was.
                            .DT_TEMP = Me.DT_TEMP.Copy

                            .L_2.Text = T_CUS.Text.Trim + If(T_CUS_NAME.Text.Trim <> "", " - " + T_CUS_NAME.Text.Trim, "")
                            .L_3.Text = RowsIndex.Cells(0).Value
                            .L_4.Text = CDate(RowsIndex.Cells(2).Value).ToString("dd-MMM-yyyy")
                            .L_6.Text = ToDoubleFormat(RowsIndex.Cells(3).Value, P_DEC_AMT_FOR)
                            .L_7.Text = ToDoubleFormat(RowsIndex.Cells(5).Value, P_DEC_AMT_FOR)
                            .L_9.Text = ToDoubleFormat(RowsIndex.Cells(8).Value, P_DEC_AMT_FOR)
                            .L_8.Text = ToDoubleFormat(RowsIndex.Cells(11).Value, P_DEC_AMT_FOR)
                            ' The total shown is cell 6 plus cell 9. For example, 40 and 10
                            ' display as 50 at P_DEC_AMT_FOR decimals.
                            .L_11.Text = ToDoubleFormat(ToDouble(RowsIndex.Cells(6).Value, P_DEC_AMT_FOR) + ToDouble(RowsIndex.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

                            .L_1.Text = T_ID.Text.Trim
                            .L_5.Text = T_CLA.Text.Trim
                            .L_10.Text = ToDoubleFormat(RowsIndex.Cells(9).Value, P_DEC_AMT_FOR)
                            .L_CUR1.Text = T_CUR.Text.Trim
                            .L_CUR2.Text = T_CUR.Text.Trim
                            .L_CUR3.Text = T_CUR.Text.Trim
                            .L_CUR4.Text = T_CUR.Text.Trim
                            .L_CUR5.Text = T_CUR.Text.Trim
                            .L_CUR6.Text = T_CUR.Text.Trim

                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                                ' On OK, Changed is set to False, and the invoice row's cell 11
                                ' takes the value of the dialog's L_8.
                                Changed = False
                                RowsIndex.Cells(11).Value = ToDouble(.L_8.Text, P_DEC_AMT_FOR)

                                ' The application rows of this invoice are replaced by those the
                                ' dialog leaves (its copy holds only them).
                                Call (From MyRow As DataRow In DT_TEMP.Rows Where NullOK(MyRow.Item("var_num")) = NullOK(RowsIndex.Cells(0).Value)).ToList.ForEach(Sub(MyRow) DT_TEMP.Rows.Remove(MyRow))
                                ' The removal above enumerates a ToList snapshot, because removing
                                ' from Rows while iterating it directly throws. LoadDataRow with
                                ' True leaves each loaded row accepted, as Unchanged.
                                .DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(MyRow) DT_TEMP.LoadDataRow(MyRow.ItemArray, True))


                            End If

                        End With

                    End If

                Case "Prepayment"
                    ' _PMT is the amount already recorded as paid for this AR-PY receipt. For
                    ' example, cash 500 with 200 paid shows 300 as the balance in L_7.
                    Dim _PMT As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-PY", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)

                    Dim F As New AR_PY_APP
                    With F
                        TabPage_Remove(F.T, F.T_1)

                        .Params.Add(T_CUS.Text.Trim)
                        .Params.Add(T_ID.Text.Trim)
                        ' The receipt id also fills the invoice-number slot, so the receipt itself
                        ' is the document the credit is applied to.
                        .Params.Add(T_ID.Text.Trim)
                        .Params.Add(P_DEC_AMT_FOR)
                        .Params.Add(P_DEC_AMT_FUN)
                        .Params.Add(P_DEC_RATE_FOR)
                        ' Here the rate is passed unrounded, as in the invoice path.
                        .Params.Add(CustomClass.CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim))
                        .DT_TEMP = Me.DT_TEMP.Copy

                        .L_1.Text = T_ID.Text.Trim
                        .L_2.Text = T_CUS.Text.Trim + If(T_CUS_NAME.Text.Trim <> "", " - " + T_CUS_NAME.Text.Trim, "")
                        .L_3.Text = T_ID.Text.Trim

                        .L_4.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                        .L_5.Text = T_CLA.Text.Trim
                        ' The amount shown is discount plus applied plus cash, while L_8 to L_11
                        ' start at zero.
                        .L_6.Text = ToDoubleFormat(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                        .L_7.Text = ToDoubleFormat(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) - _PMT, P_DEC_AMT_FOR)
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

                        If .ShowDialog = DialogResult.OK Then

                            ' Unlike the invoice path, every application row is replaced by those
                            ' the dialog leaves.
                            DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(MyRow) DT_TEMP.Rows.Remove(MyRow))
                            ' If the dialog is cancelled, DT_TEMP keeps all of its rows.
                            .DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(MyRow) DT_TEMP.LoadDataRow(MyRow.ItemArray, True))

                        End If

                    End With

            End Select

        End If


    End Sub
End Class
