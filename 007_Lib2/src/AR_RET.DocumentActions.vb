' Implements the save, delete, print-preview and refund-application actions of the sale-return
' form. Each action checks permission first and shows its result or error through Loading_Message.
' Save and delete write the dorvolio_ar_ret header row, run DORVOLIO_PRO_UPDATE_PMT_STATUS, store
' the record's position in ARR_INDEX and then click B_N. M_SAVE.Tag is the shared state that
' separates an unsaved new document (empty) from one already stored ("SAVE").
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports System.Data.OleDb
Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

#Region "Process"
    Public Sub Click_Save()
        Try
            ' An empty tag means the document has never been stored, so the Add permission is
            ' checked; otherwise Edit is checked. A True result from MyPermission ends the save.
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.Form_Setup_Tranx, Permission.Add, UCase(Me.Name)) Then Exit Sub
            Else
                If MyPermission(FrmRep.Form_Setup_Tranx, Permission.Edit, UCase(Me.Name)) Then Exit Sub
            End If
            If Permission_Save(C_TYPE.Text.Trim, "SAVE") Then Exit Sub
            Dim M_ID As String = Nothing
            If M_SAVE.Tag = "" Then
                ' The "***NEW***" placeholder asks for a generated ID. DORVOLIO_FUN_PREFIX is
                ' called first with 0 to get the candidate checked for a duplicate, then again
                ' with 1, and the second value is the one saved.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    M_ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AR-RET", "P2", 0})
                    If Exist("dorvolio_ar_ret", "var_id", New Object() {"var_id", "=", M_ID}, New String() {"sale return", M_ID}, True) Then Exit Sub
                    M_ID = GetFunction("DORVOLIO_FUN_PREFIX", New Object() {"P1", "AR-RET", "P2", 1})
                Else
                    ' A typed ID is used as it stands, and the save stops if a return with that ID
                    ' already exists.
                    M_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ar_ret", "var_id", New Object() {"var_id", "=", M_ID}, New String() {"sale return", M_ID}, True) Then Exit Sub
                End If
            Else
                M_ID = T_ID.Text.Trim
                ' Editing is allowed only while the stored row's status is Open; any other status
                ' shows EDIT_ERR and stops.
                If Not Exist("dorvolio_ar_ret", "var_id", New Object() {"var_id", "=", M_ID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.EDIT_ERR, New String() {"Sale Return"}) : Exit Sub
            End If
            ' Runs before any amount is read, so the totals saved below come after that step.
            Call Calculate_Tax()
            ' A rate of zero or less falls back to 1, so the functional amounts then equal the
            ' foreign ones.
            Dim M_GAI As Double = IIf(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            ' Each functional amount is the foreign amount rounded to P_DEC_AMT_FOR, times the
            ' rate, rounded to P_DEC_AMT_FUN. For example, a subtotal of 10.50 at rate 4100 gives
            ' 43050.
            Dim M_FUN_SUB As Double = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * M_GAI, P_DEC_AMT_FUN)
            Dim M_FUNDISDOL As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * M_GAI, P_DEC_AMT_FUN)
            Dim M_FUN_TAX_DOL As Double = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * M_GAI, P_DEC_AMT_FUN)
            Dim M_FUNTAXDOL1 As Double = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * M_GAI, P_DEC_AMT_FUN)
            Dim M_FUNNET As Double = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * M_GAI, P_DEC_AMT_FUN)
            If M_SAVE.Tag = "" Then
                ' Detail lines are written before the header on both the insert and the update
                ' path.
                Call Insert_Detail(M_ID)
                ' Both dates keep the picked day and take the current time of day. The ship-to ID
                ' is stored empty whenever T_SA is blank.
                InsertTable("dorvolio_ar_ret", New Object() {"var_id", M_ID, "var_type", C_TYPE.Text.Trim, _
                       "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim, _
                       "var_pricecode", T_PRI_COD.Text.Trim, "var_term", T_TERM.Text.Trim, _
                       "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, _
                       "var_create", UID, "dat_create", Now, _
                       "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
                       "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), _
                       "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), _
                       "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                       "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                       "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), _
                       "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                       "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                       "var_shipid", IIf(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), "var_shipaddr", T_SA_NAME.Text.Trim, _
                       "dou_funsub", M_FUN_SUB, "dou_fundisdol", M_FUNDISDOL, "dou_funtaxdol", M_FUN_TAX_DOL, _
                       "dou_funtaxdol1", M_FUNTAXDOL1, "dou_funnet", M_FUNNET, _
                       "var_po", T_PO.Text.Trim, "var_so", T_SO.Text.Trim})
                ' After the first insert the form switches to saved state, so a later save goes
                ' down the edit path with the generated ID.
                L_STATUS.Text = "Open"
                M_SAVE.Tag = "SAVE"
                T_ID.Text = M_ID
                MyLog(ModuleType.AR_RETURN, ActionType.Add, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Information, MSG_KEY.SAVE_SUC, New String() {"sale return", M_ID})
            Else
                ' The update sets the modifier fields in place of the creator fields, and leaves
                ' var_id and var_status as they are.
                Call Insert_Detail(M_ID)
                UpdateTable("dorvolio_ar_ret", New Object() {"var_id", "=", M_ID}, New Object() {"var_type", C_TYPE.Text.Trim, _
                       "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim, _
                       "var_pricecode", T_PRI_COD.Text.Trim, "var_term", T_TERM.Text.Trim, _
                       "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, _
                       "var_modify", UID, "dat_modify", Now, _
                       "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dat_due", D_DUE.Value.Date.Add(Now.TimeOfDay), _
                       "dou_sub", ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_disper", ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER_SYS), _
                       "dou_disdol", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_taxper", ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), _
                       "dou_taxdol", ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                       "dou_taxper1", ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), "dou_taxdol1", ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), _
                       "dou_net", ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR), _
                       "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), _
                       "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), _
                       "var_shipid", IIf(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), "var_shipaddr", T_SA_NAME.Text.Trim, _
                       "dou_funsub", M_FUN_SUB, "dou_fundisdol", M_FUNDISDOL, "dou_funtaxdol", M_FUN_TAX_DOL, _
                       "dou_funtaxdol1", M_FUNTAXDOL1, "dou_funnet", M_FUNNET, _
                       "var_po", T_PO.Text.Trim, "var_so", T_SO.Text.Trim})
                MyLog(ModuleType.AR_RETURN, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Information, MSG_KEY.EDIT_SUC, New String() {"sale return", M_ID})
            End If
            ' Runs after both insert and update, with the module code, document ID and currency.
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", New Object() {"P1", "AR-RET", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})
            ' The record's position is stored before B_N is clicked, so that handler can find the
            ' saved document.
            ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", T_ID.Text.Trim, "")
            B_N.PerformClick()
        Catch ex As Exception
            ' Any exception during the save is shown with its message under SAVE_ERR.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.SAVE_ERR, New String() {ex.Message})
        End Try
    End Sub
    Public Sub Click_Delete()
        Try
            ' A True result from MyPermission ends the delete before any check on the record.
            If MyPermission(FrmRep.Form_Setup_Tranx, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            ' Only an Open return can be deleted. For any other status nothing happens and no
            ' message is shown.
            If Exist("dorvolio_ar_ret", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.DEL_QUE, New String() {"sale return", T_ID.Text.Trim}) Then
                    ' Looks for application rows that tie this return to an Open payment whose
                    ' tin_paid is 2.
                    Dim TBL As DataTable = GetTable("dorvolio_ar_py_app T1 LEFT JOIN dorvolio_ar_py T2 ON T1.var_id = T2.var_id", "T1.var_id", Nothing, New Object() {"T2.var_status", "=", "Open", "AND", "T1.var_doctype", "=", "Sales Return", "AND", "T1.var_docid", "=", T_ID.Text.Trim, "AND", "T2.tin_paid", "=", 2}, Nothing, Nothing)
                    If TBL.Rows.Count > 0 Then
                        ' Only the first matching payment is marked Deleted.
                        UpdateTable("dorvolio_ar_py", New Object() {"var_id", "=", TBL.Rows(0).Item(0)}, New Object() {"var_status", "Deleted"})
                    End If
                    ' The delete is a status change to Deleted, so the row stays in the table.
                    UpdateTable("dorvolio_ar_ret", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})
                    ' Runs after the status change, with the same arguments the save uses.
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", New Object() {"P1", "AR-RET", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})
                    MyLog(ModuleType.AR_RETURN, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.DEL_SUC, New String() {"sale return", T_ID.Text.Trim})
                    ' Same position-store and reload step as after a save.
                    ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            ' Errors during the delete are reported under the same SAVE_ERR key the save uses.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.SAVE_ERR, New String() {ex.Message})
        End Try
    End Sub
    Public Sub Click_Preview()
        ' Needs View permission; a True result ends the preview before the report opens.
        If MyPermission(FrmRep.Form_Setup_Tranx, Permission.View, UCase(Me.Name)) Then Exit Sub
        ' The report takes positional parameters in this order: ID, type, customer, module code
        ' "AR-RET", currency.
        With New Rep1.RPT_IN
            .Text = "Sale Return"
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(C_TYPE.Text.Trim)
            .Param.Add(T_CUS.Text.Trim)
            .Param.Add("AR-RET")
            .Param.Add(T_CUR.Text.Trim)
            .ShowDialog()
        End With
    End Sub
    Public Sub Click_Apply()
        Try
            ' A True result from MyEditVendor(0) stops the dialog from opening.
            If MyEditVendor(0) Then Exit Sub
            ' The Using block disposes the dialog whichever way it closes.
            Using M_DLG As New CustomClass.APP_DOC
            With M_DLG
                ' Positional parameters: module code, customer, return ID, currency, unrounded
                ' rate, three decimal settings, then the second rate rounded to P_DEC_RATE_FOR.
                .Param.Add("AR-RET")
                .Param.Add(T_CUS.Text.Trim)
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_AMT_FUN)
                .Param.Add(P_DEC_RATE_FOR)
                .Param.Add(ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR))
                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = D_DATE.Value.Date.ToString("dd-MMM-yyyy")
                ' The customer and class labels add " - name" only when a name is present.
                .L_4.Text = T_CUS.Text.Trim & IIf(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & IIf(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_CLA.Text = T_CLA.Text.Trim
                .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim
                .L_CUR1.Text = T_CUR.Text.Trim
                .L_CUR2.Text = T_CUR.Text.Trim
                .L_CUR3.Text = T_CUR.Text.Trim
                .L_CUR4.Text = T_CUR.Text.Trim
                .D_DATE.Value = D_DATE.Value
                ' The procedure's result is read by table index: table 0 gives the method, table 1
                ' the account code and name, and table 3 the amount shown in L_9.
                Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", New Object() {"P1", "AR-RET", "P2", T_CUS.Text.Trim, "P3", T_ID.Text.Trim})
                If DS.Tables(0).Rows.Count > 0 Then
                    ' When table 0 has no rows, the method field keeps whatever value the dialog
                    ' starts with.
                    .T_METH.Text = DS.Tables(0).Rows(0).Item(0)
                End If
                If DS.Tables(1).Rows.Count > 0 Then
                    .T_ACC.Text = DS.Tables(1).Rows(0).Item(0)
                    .T_ACC_NAME.Text = DS.Tables(1).Rows(0).Item(1)
                End If
                ' With no row in table 3, L_9 falls back to the document total.
                If DS.Tables(3).Rows.Count > 0 Then
                    .L_9.Text = ToDoubleFormat(DS.Tables(3).Rows(0).Item(0), P_DEC_AMT_FOR)
                Else
                    .L_9.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                End If
                ' The form reloads only when the dialog returns OK. Cancel leaves the form
                ' unchanged.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End With
            End Using
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.SAVE_ERR, New String() {ex.Message})
        End Try
    End Sub
#End Region
End Class
