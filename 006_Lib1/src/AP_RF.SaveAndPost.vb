' Saving, deleting, previewing and posting a refund document, kept as a header row in
' dorvolio_ap_rf and detail rows in dorvolio_ap_rf_1 and dorvolio_ap_rf_2. Click_Save and the
' repost branch of Click_Post first call Insert_Detail, which rewrites the detail tables and fills
' FUN_AR_NET, and only then write the header, whose dou_funar column takes that sum. M_SAVE.Tag is
' the shared mode flag: empty means a new document (set by Click_New) and "Save" means an existing
' one. Delete and post act only on records whose stored var_status matches the expected state.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class AP_RF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds every detail row for document Num from the grid and DT_TEMP. It replaces the stored
    ''' rows instead of updating them, and as a side effect leaves in FUN_AR_NET the home value of
    ''' the credits used.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        ' A rate that is empty, zero or negative is read as 1, so home amounts then equal foreign
        ' amounts.
        Dim DOU_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        FUN_AR_NET = 0
        ' Only grid rows with a document number take part; their Tag values are the credit
        ' document ids.
        Dim List As List(Of DataGridViewRow) = (From IT As DataGridViewRow In DGV.Rows Where CStr(IT.Cells(C_NO.Name).Value) <> "").ToList
        Dim OB_LIST() As Object = (From IT In List Select CType(IT.Cells(C_NO.Name).Tag, Object)).ToArray
        Dim TB_DUMMY As DataTable = Nothing
        Select Case C_TYPE.Text.Trim.ToLower
            Case "purchase return"
                ' Each credit type is read from its own table, and its stored rate is used to
                ' value what it clears.
                TB_DUMMY = GetTable("dorvolio_ap_ret T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", OB_LIST}, Nothing, Nothing)
            Case "debit note"
                TB_DUMMY = GetTable("dorvolio_ap_dn T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", OB_LIST}, Nothing, Nothing)
            Case "prepayment"
                TB_DUMMY = GetTable("dorvolio_ap_py T1", "T1.var_id, T1.dou_rate", "T1.var_id", New Object() {"T1.var_id", "IN", OB_LIST}, Nothing, Nothing)
        End Select
        ' Keying on var_id lets Rows.Find below look up a credit's rate by the row's Tag.
        TB_DUMMY.PrimaryKey = New DataColumn() {TB_DUMMY.Columns(0)}
        ' One dorvolio_ap_rf_1 row for each credit refunded (9) or applied to accounts (8), home
        ' amounts at the refund's rate; FUN_AR_NET adds what the credits clear at their own rate.
        Dim Line As Integer = 0
        List.ForEach(Sub(IT)
                         ' Example: Amt 100, App 50 and refund rate 1.2 give home amounts 120 and
                         ' 60 on the detail row.
                         Dim Amt As Double = ToDouble(IT.Cells(9).Value, P_DEC_AMT_FOR), App As Double = ToDouble(IT.Cells(8).Value, P_DEC_AMT_FOR)
                         ' Rows with nothing refunded or applied are skipped and don't use up a
                         ' line number, so lines run 1, 2, 3 with no gaps.
                         If Amt = 0 AndAlso App = 0 Then Exit Sub
                         Dim Doc As DataRow = TB_DUMMY.Rows.Find(IT.Cells(C_NO.Name).Tag)
                         Line += 1
                         Ds.Tables(0).Rows.Add(Num, Line, IT.Cells(C_NO.Name).Tag, T_CLA.Text.Trim, NullOK(IT.Cells(7).Value), Amt, App,
                                               ToDouble(Amt * DOU_RATE, P_DEC_AMT_FUN), ToDouble(App * DOU_RATE, P_DEC_AMT_FUN))
                         ' Continuing the example with a credit rate of 1.1: (100 + 50) * 1.1 =
                         ' 165 is added. When the credit isn't found, the refund's own rate is
                         ' used.
                         FUN_AR_NET += ToDouble((Amt + App) * If(Doc Is Nothing, DOU_RATE, ToDoubleNoRound(Doc(1))), P_DEC_AMT_FUN)
                     End Sub)
        ' The rows stored earlier for this id are removed from both detail tables, so the updates
        ' below write only new rows.
        DeleteTable("dorvolio_ap_rf_1", "var_id", "=", Num)
        DeleteTable("dorvolio_ap_rf_2", "var_id", "=", Num)
        ' The command builder attaches itself to the adapter and supplies the INSERT command that
        ' Update needs. Rows added with Rows.Add are in the Added state and are inserted.
        Dim BUILDER As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
        'detail
        DT_TEMP.AcceptChanges()
        DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(ROW)
                                                         ' Each row is moved to this document's id, which
                                                         ' matters for a new document whose id was just
                                                         ' generated.
                                                         ROW("var_id") = Num
                                                     End Sub)
        ' SetAdded works only on Unchanged rows, and the id change above had made them Modified,
        ' so the changes are committed again here.
        DT_TEMP.AcceptChanges()
        ' Written as new rows: the stored ones were deleted above.
        DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(ROW)
                                                         ROW.SetAdded()
                                                     End Sub)
        BUILDER = New MySqlCommandBuilder(Da(1))
        Da(1).Update(DT_TEMP)
    End Sub
    ''' <summary>
    ''' Drops from the grid each row whose C_ADJUST cell is not checked. An empty cell converts to
    ''' False, so it is dropped too.
    ''' </summary>
    Sub RemoveZero()
        Dim LIST As List(Of DataGridViewRow) = (From IT As DataGridViewRow In DGV.Rows Where Not CBool(IT.Cells(C_ADJUST.Name).Value)).ToList
        LIST.ForEach(Sub(IT)
                         Dim NO As Integer = IT.Index
                         ' The index is read at removal time because earlier removals shift the
                         ' rows. The grid's new-row placeholder cannot be removed, so it is
                         ' skipped.
                         If Not NO = DGV.NewRowIndex Then DGV.Rows.RemoveAt(NO)
                     End Sub)
    End Sub
    ''' <summary>
    ''' Puts the form into new-document mode. The empty M_SAVE.Tag is what sends the next Click_Save
    ''' down the insert path.
    ''' </summary>
    Sub Click_New()
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_AUTO, M_CREDIT_GLACC)
        Call Clear()
        T_ID.Text = ("***NEW***")
        M_SAVE.Tag = ("")
        M_ATTACH.Image = Nothing
        ARR_INDEX(11) = -1
        C_TYPE.SelectedIndex = -1
        MyCurrency(1)
    End Sub
    Sub Click_Save()
        ' MyPermission and Permission_Save return True to stop the save.
        If M_SAVE.Tag = "" Then
            If MyPermission(FrmRep.frmAR_INV_G_0_14, Permission.SAVE_NEW, UCase(Me.Name)) Then Exit Sub
        Else
            If MyPermission(FrmRep.frmAR_INV_G_0_14, Permission.SAVE_EDIT, UCase(Me.Name)) Then Exit Sub
        End If
        If Permission_Save() Then Exit Sub
        Dim ID As String
        If M_SAVE.Tag = "" Then
            If UCase(T_ID.Text.Trim) = "***NEW***" Then
                ' The prefix function is called with 0 to check the id against existing records,
                ' and then with 1 for the id that is actually used.
                ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-RF", "P2", 0)
                If Exist("dorvolio_ap_rf", "var_id", New Object() {"var_id", "=", ID}, New String() {"receive refund", ID}, True) Then Exit Sub
                ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-RF", "P2", 1)
            Else
                ID = T_ID.Text.Trim
                ' A hand-typed id for a new document must not already exist.
                If Exist("dorvolio_ap_rf", "var_id", New Object() {"var_id", "=", ID}, New String() {"receive refund", ID}, True) Then Exit Sub
            End If
        Else
            ID = T_ID.Text.Trim
            ' An existing document can only be saved while its stored status is Open.
            If Not Exist("dorvolio_ap_rf", "var_id", New Object() {"var_id", "=", ID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                Loading_Message(MSG_TYPE.Warning, MSG_KEY.NOT_EXIST_OPEN_2, New String() {"Receive Refund"})
                Exit Sub
            End If
        End If
        ' Example: amount 100, applied 50 and rate 1.2 give net 150 and home amount, applied and
        ' net of 120, 60 and 180. Each is rounded to P_DEC_AMT_FUN.
        Dim DOU_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        Dim DOU_AMT As Double = ToDouble(T_AMT.T_1.Text.Trim, P_DEC_AMT_FOR), DOU_APP As Double = ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim DOU_NET As Double = ToDouble(DOU_AMT + DOU_APP, P_DEC_AMT_FOR)
        Dim DOU_FUNAMT As Double = ToDouble(DOU_AMT * DOU_RATE, P_DEC_AMT_FUN), DOU_FUNAPP As Double = ToDouble(DOU_APP * DOU_RATE, P_DEC_AMT_FUN)
        Dim DOU_FUNNET As Double = ToDouble(DOU_NET * DOU_RATE, P_DEC_AMT_FUN)
        If M_SAVE.Tag = "" Then
            ' Insert_Detail must run before the header is written because it computes FUN_AR_NET,
            ' which is stored as dou_funar.
            Insert_Detail(ID)
            InsertTable("dorvolio_ap_rf", _
                        "var_id", ID, _
                        "var_type", C_TYPE.Text.Trim, _
                        "var_accid", T_ACC.Text.Trim, _
                        "var_venid", T_CUS.Text.Trim, _
                        "var_claid", T_CLA.Text.Trim, _
                        "var_ref", T_REF.Text.Trim, _
                        "var_desc", T_DESC.Text.Trim, _
                        "var_pmttype", T_METH.Text.Trim, _
                        "var_pmtref", T_PMT_REF.Text.Trim, _
                        "var_create", UID, _
                        "dat_create", Now, _
                        "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_app", DOU_APP, _
                        "dou_amt", DOU_AMT, _
                        "dou_net", DOU_NET, _
                        "var_cur", T_CUR.Text.Trim, _
                        "dou_rate", DOU_RATE, _
                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funapp", DOU_FUNAPP, _
                        "dou_funamt", DOU_FUNAMT, _
                        "dou_funnet", DOU_FUNNET, _
                        "dou_funar", FUN_AR_NET)
            T_ID.Text = ID
            ' Once inserted, the form switches to edit mode so later saves update this row.
            M_SAVE.Tag = "Save"
            L_STATUS.Text = "Open"
            Loading_Message(MSG_TYPE.Information, MSG_KEY.SAVED_NEW_SUCCESS_2, New String() {"receive refund", ID})
        Else
            Insert_Detail(ID)
            UpdateTable("dorvolio_ap_rf", New Object() {"var_id", "=", ID}, _
                        "var_type", C_TYPE.Text.Trim, _
                        "var_accid", T_ACC.Text.Trim, _
                        "var_venid", T_CUS.Text.Trim, _
                        "var_claid", T_CLA.Text.Trim, _
                        "var_ref", T_REF.Text.Trim, _
                        "var_desc", T_DESC.Text.Trim, _
                        "var_pmttype", T_METH.Text.Trim, _
                        "var_pmtref", T_PMT_REF.Text.Trim, _
                        "var_modify", UID, _
                        "dat_modify", Now, _
                        "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_app", DOU_APP, _
                        "dou_amt", DOU_AMT, _
                        "dou_net", DOU_NET, _
                        "var_cur", T_CUR.Text.Trim, _
                        "dou_rate", DOU_RATE, _
                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funapp", DOU_FUNAPP, _
                        "dou_funamt", DOU_FUNAMT, _
                        "dou_funnet", DOU_FUNNET, _
                        "dou_funar", FUN_AR_NET)
            Loading_Message(MSG_TYPE.Information, MSG_KEY.UPDATED_SUCCESS_2, New String() {"receive refund", ID})
        End If
        ' Unchecked rows are cleared from the grid only after the detail has been written.
        Call RemoveZero()
        Call MyStatus()
        DR = Windows.Forms.DialogResult.OK
    End Sub
    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.frmAR_INV_G_0_14, Permission.DEL, UCase(Me.Name)) Then Exit Sub
            ' Deleting only changes the status to Deleted, and only for a record that is still
            ' Open. No rows are removed.
            If Exist("dorvolio_ap_rf", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.DELETE_1, New String() {"receive refund", T_ID.Text.Trim}) Then
                    UpdateTable("dorvolio_ap_rf", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})
                    Call Loading_Message(MSG_TYPE.Information, MSG_KEY.DELETED_SUCCESS_2, New String() {"receive refund", T_ID.Text.Trim})
                    L_STATUS.Text = "Deleted"
                    Call MyStatus()
                    DR = Windows.Forms.DialogResult.OK
                End If
            End If
        Catch ex As Exception
            ' Any failure during the check or the update is shown as an error message and not
            ' passed on.
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.ERROR_1, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' The report reads its parameters by position: id, type, customer, the fixed code "AP-RF",
    ''' then currency.
    ''' </summary>
    Sub Click_Preview()
        If MyPermission(FrmRep.frmAR_INV_G_0_14, Permission.PREVIEW, UCase(Me.Name)) Then Exit Sub
        Dim _Rep As New Rep1.RPT_RF
        With _Rep
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_CUS.Text.Trim)
            .Param.Add("AP-RF")
            .Param.Add(T_CUR.Text.Trim)
            .ShowDialog()
        End With
    End Sub
    Sub Click_Post()
        Try
            ' M_ACTION_1.Tag decides the action: "POST" posts an Open record, and any other value
            ' reposts a Posted one.
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.frmAR_INV_G_0_14, Permission.POST_POST, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ap_rf", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    ' SysLockPeriod returns True when the document date falls in a locked period,
                    ' and posting stops.
                    If SysLockPeriod("receive refund", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.POST_1, New String() {"receive refund", T_ID.Text.Trim}) Then
                        ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", 0)
                        Call Loading_Message(MSG_TYPE.Information, MSG_KEY.ACTION_SUCCESS_1, New String() {"Post"})
                        ' The record's index is stored in ARR_INDEX(11) before B_N is clicked in
                        ' code.
                        ARR_INDEX(11) = INDEX_NUM("dorvolio_ap_rf", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                        DR = Windows.Forms.DialogResult.OK
                    End If
                End If
            Else
                If MyPermission(FrmRep.frmAR_INV_G_0_14, Permission.POST_REPOST, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ap_rf", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("receive refund", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    ' Reposting rewrites the document, so it also needs the save permission.
                    If Permission_Save() Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.REPOST, New String() {"receive refund", T_ID.Text.Trim}) Then
                        ' The totals are worked out exactly as in Click_Save, so a reposted header
                        ' matches a saved one.
                        Dim DOU_RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                        Dim DOU_AMT As Double = ToDouble(T_AMT.T_1.Text.Trim, P_DEC_AMT_FOR), DOU_APP As Double = ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR)
                        Dim DOU_NET As Double = ToDouble(DOU_AMT + DOU_APP, P_DEC_AMT_FOR)
                        Dim DOU_FUNAMT As Double = ToDouble(DOU_AMT * DOU_RATE, P_DEC_AMT_FUN), DOU_FUNAPP As Double = ToDouble(DOU_APP * DOU_RATE, P_DEC_AMT_FUN)
                        Dim DOU_FUNNET As Double = ToDouble(DOU_NET * DOU_RATE, P_DEC_AMT_FUN)
                        ' The detail is rewritten before the header so dou_funar gets the updated
                        ' FUN_AR_NET.
                        Call Insert_Detail(T_ID.Text.Trim)
                        UpdateTable("dorvolio_ap_rf", New Object() {"var_id", "=", T_ID.Text.Trim}, _
                        "var_type", C_TYPE.Text.Trim, _
                        "var_accid", T_ACC.Text.Trim, _
                        "var_venid", T_CUS.Text.Trim, _
                        "var_claid", T_CLA.Text.Trim, _
                        "var_ref", T_REF.Text.Trim, _
                        "var_desc", T_DESC.Text.Trim, _
                        "var_pmttype", T_METH.Text.Trim, _
                        "var_pmtref", T_PMT_REF.Text.Trim, _
                        "var_modify", UID, _
                        "dat_modify", Now, _
                        "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                        "dou_app", DOU_APP, _
                        "dou_amt", DOU_AMT, _
                        "dou_net", DOU_NET, _
                        "var_cur", T_CUR.Text.Trim, _
                        "dou_rate", DOU_RATE, _
                        "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                        "dou_funapp", DOU_FUNAPP, _
                        "dou_funamt", DOU_FUNAMT, _
                        "dou_funnet", DOU_FUNNET, _
                        "dou_funar", FUN_AR_NET)
                        ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1, "P4", "AP-RF")
                        Call Loading_Message(MSG_TYPE.Information, MSG_KEY.ACTION_SUCCESS_1, New String() {"Repost"})
                        ARR_INDEX(11) = INDEX_NUM("dorvolio_ap_rf", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                        DR = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Error, MSG_KEY.ERROR_1, New String() {ex.Message})
        End Try
    End Sub
End Class
