' These are the toolbar actions of a sale-order form: start a new order, save it as an insert or
' an update, mark it deleted, preview it as a report, and copy an order's contents into a new one.
' M_SAVE.Tag decides what Save does: empty means insert, any other value means update. T_ID holds
' either a real ID or the "***NEW***" placeholder. Save and Delete call status procedures, set
' ARR_INDEX(13) from INDEX_NUM for the affected ID, and then fire B_N's click. New and both copy
' actions set ARR_INDEX(13) to -1.
Imports CustomClass
Imports Rep1

Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so its events can be handled on the form; Click_New hides it.
    ''' </summary>
    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    ''' <summary>
    ''' Resets the form for a new order. The "***NEW***" placeholder makes Click_Save generate an
    ''' ID, and the empty M_SAVE.Tag makes the next save an insert.
    ''' </summary>
    Sub Click_New()

        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."
        L_VAT.Text = "VAT"
        L_WHT.Text = "ST"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        M_MARK.Text = "Mark As Closed"
        BTN_GRID.Visible = False

        ' -1 means no stored order is loaded; Save and Delete later set it from INDEX_NUM.
        ARR_INDEX(13) = -1

        ' These menu actions stay disabled until the order has been saved.
        Call EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH, M_TST)
        Call MyCurrency(1)
        Call MyLoadEmployee(T_EMP, T_EMP_NAME)
        ' The default is used only when positive. For example, 10 puts 10 into TXT_HIDE(1), which
        ' is saved as dou_taxper, and makes the label "VAT (10%)".
        If System_DefaultVAT > 0 Then
            TXT_HIDE(1).Text = System_DefaultVAT
            L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
        End If

    End Sub

    ''' <summary>
    ''' The first check uses Add rights for an unsaved order and Modify rights otherwise. A True
    ''' result from MyPermission or Permission_Save stops the save.
    ''' </summary>
    Sub Click_Save()

        Try
            If M_SAVE.Tag = "" Then
                If (MyPermission(FrmRep.None, Permission.Add, UCase(Me.Name))) Then Exit Sub
            Else
                If (MyPermission(FrmRep.None, Permission.Modify, UCase(Me.Name))) Then Exit Sub
            End If

            If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub

            Dim TEMP_ID As String = Nothing
            If M_SAVE.Tag = "" Then
                ' The prefix function is called twice: first with 0 to check that the candidate ID
                ' is not already taken, then with 1 to get the ID that is actually written.
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    TEMP_ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-SO", "P2", 0)
                    If Exist("dorvolio_ar_so", "var_id", {"var_id", "=", TEMP_ID}, {"sale order", TEMP_ID}, True) Then Exit Sub
                    TEMP_ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-SO", "P2", 1)
                Else
                    ' A typed ID is kept as entered but is rejected if an order with that ID
                    ' already exists.
                    TEMP_ID = T_ID.Text.Trim
                    If Exist("dorvolio_ar_so", "var_id", {"var_id", "=", TEMP_ID}, {"sale order", TEMP_ID}, True) Then Exit Sub
                End If
            Else
                ' An update goes ahead only if the order exists with one of these four statuses. A
                ' "Deleted" order, or one with any other status, shows a message and stops.
                TEMP_ID = T_ID.Text.Trim
                Dim STA() As String = {"Open", "Partially Invoiced", "Fully Invoiced", "Cancelled"}
                If Not Exist("dorvolio_ar_so", "var_id", {"var_id", "=", TEMP_ID, "AND", "var_status", "IN", STA}, New String() {}, False) Then Loading_Message(3, 11, {"Sale Order", TEMP_ID}) : Exit Sub
            End If

            Dim MYQTY_1, MYQTY_3, MYCOST_1, MYCOST_2, MYCOST_4 As Double
            ' Recalculates the tax totals first, so the boxes read below hold current figures.
            Call Calculate_Tax()

            ' A rate of zero or less counts as 1. Each foreign amount is rounded, multiplied by
            ' the rate and rounded again; for example, a subtotal of 100 at rate 4000 gives
            ' 400000. Despite their names, MYQTY_1 holds the discount, MYQTY_3 the VAT, MYCOST_2
            ' the ST amount and MYCOST_4 the net.
            Dim RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            MYCOST_1 = ToDouble(ToDouble(T_SUB.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
            MYQTY_1 = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
            MYQTY_3 = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
            MYCOST_2 = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)
            MYCOST_4 = ToDouble(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) * RATE, P_DEC_AMT_FUN)

            If M_SAVE.Tag = "" Then

                ' Detail lines are written under TEMP_ID before the header row is inserted.
                Call Insert_Detail(TEMP_ID)

                ' The order and due dates keep the chosen day but take the current time of day.
                InsertTable("dorvolio_ar_so", _
                            "var_id", TEMP_ID, _
                            "var_type", C_TYPE.Text.Trim, _
                            "var_cusid", T_CUS.Text.Trim, _
                            "var_empid", T_EMP.Text.Trim, _
                            "var_claid", T_CLA.Text.Trim, _
                            "var_pricecode", T_PRI_COD.Text.Trim, _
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
                            "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), _
                            "var_shipaddr", T_SA_NAME.Text.Trim, _
                            "dou_funsub", MYCOST_1, _
                            "dou_fundisdol", MYQTY_1, _
                            "dou_funtaxdol", MYQTY_3, _
                            "dou_funtaxdol1", MYCOST_2, _
                            "dou_funnet", MYCOST_4, _
                            "var_po", T_PO.Text.Trim, _
                            "var_so", T_SO.Text.Trim)

                L_STATUS.Text = "Open"
                ' A non-empty tag turns the next save into an update, and T_ID now shows the
                ' generated ID instead of the placeholder.
                M_SAVE.Tag = "SAVE"
                T_ID.Text = TEMP_ID
                MyLog(ModuleType.AR_SO, ActionType.Create, T_ID.Text.Trim)
                Loading_Message(1, 0, {"sale order", TEMP_ID})

            Else

                ' Same detail step as the insert path, but the header records modify fields
                ' instead of create fields.
                Call Insert_Detail(TEMP_ID)

                UpdateTable("dorvolio_ar_so", {"var_id", "=", TEMP_ID}, _
                            "var_type", C_TYPE.Text.Trim, _
                            "var_cusid", T_CUS.Text.Trim, _
                            "var_empid", T_EMP.Text.Trim, _
                            "var_claid", T_CLA.Text.Trim, _
                            "var_pricecode", T_PRI_COD.Text.Trim, _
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
                            "var_shipid", If(T_SA.Text.Trim = "", "", TXT_HIDE(3).Text.Trim), _
                            "var_shipaddr", T_SA_NAME.Text.Trim, _
                            "dou_funsub", MYCOST_1, _
                            "dou_fundisdol", MYQTY_1, _
                            "dou_funtaxdol", MYQTY_3, _
                            "dou_funtaxdol1", MYCOST_2, _
                            "dou_funnet", MYCOST_4, _
                            "var_po", T_PO.Text.Trim, _
                            "var_so", T_SO.Text.Trim)

                MyLog(ModuleType.AR_SO, ActionType.Modify, T_ID.Text.Trim)
                Loading_Message(1, 2, {"sale order", TEMP_ID})
            End If

            ' Both procedures run after every insert or update, the _1 variant first. Delete runs
            ' only the second one.
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS_1", "P1", "AR-SO", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AR-SO", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)

            ' Sets ARR_INDEX(13) to the saved order's index before firing B_N's click.
            ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", TEMP_ID, "")

            B_N.PerformClick()

        Catch ex As Exception
            Loading_Message(0, 9, {ex.Message})
        End Try

    End Sub

    Sub Click_Delete()

        Try
            Dim STA() As String = {"Open", "Partially Invoiced", "Fully Invoiced", "Cancelled"}
            ' Only orders with one of these four statuses can be deleted, and only after the user
            ' confirms.
            If Exist("dorvolio_ar_so", "var_status", {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "IN", STA}, New String() {}, False) Then

                If Loading_Message(2, 5, {"sale order", T_ID.Text.Trim}) Then
                    ' Deletion only sets the status to "Deleted". The row and its lines stay in
                    ' dorvolio_ar_so.
                    UpdateTable("dorvolio_ar_so", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Deleted")
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AR-SO", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
                    MyLog(ModuleType.AR_SO, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(1, 1, {"sale order", T_ID.Text.Trim})
                    ' The index is taken for the order just marked deleted, and then B_N's click
                    ' is fired.
                    ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", T_ID.Text.Trim, "")

                    B_N.PerformClick()

                End If

            End If
        Catch ex As Exception
            Loading_Message(0, 9, {ex.Message})
        End Try

    End Sub

    ''' <summary>
    ''' Opens the report with five parameters in this order: ID, type, customer, the module code
    ''' "AR-SO" and currency.
    ''' </summary>
    Sub Click_Preview()
        Dim f As New RPT_IN With {.Text = "Sale Order"}
        f.Param.Add(T_ID.Text.Trim)
        f.Param.Add(C_TYPE.Text.Trim)
        f.Param.Add(T_CUS.Text.Trim)
        f.Param.Add("AR-SO")
        f.Param.Add(T_CUR.Text.Trim)
        f.ShowDialog()
        f = Nothing
    End Sub

    Sub Click_Copy_From()

        ' The current ID is kept so the form's identity can be restored after the copied order is
        ' loaded.
        Dim ID_OLD As String = T_ID.Text.Trim

        Dim M_VALUE As New DIALOG With
            {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_SO"}
        ' The dialog procedure gets a single empty-string parameter.
        M_VALUE.Pro_Param.Add("")

        If M_VALUE.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only the first selected row is used, and its first cell is taken as the order ID to
            ' load.
            Dim ROW As DataGridViewRow = M_VALUE.dgv.SelectedRows(0)
            ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", ROW.Cells(0).Value, "")

            B_N.PerformClick()

            ' If the earlier ID is a stored order, it is kept with a non-empty tag, so saving
            ' overwrites that order with the copied contents. A placeholder or unknown ID makes
            ' the form a new order instead.
            If Exist("dorvolio_ar_so", "var_id", {"var_id", "=", ID_OLD}, {"sale order", ID_OLD}, False) Then
                M_SAVE.Tag = "Save"
                T_ID.Text = ID_OLD
            Else
                T_ID.Text = "***NEW***"
                M_SAVE.Tag = ""
            End If

            ' Status labels are cleared and ARR_INDEX(13) is reset, so the copy is not tied to the
            ' source order.
            Call ClearCtrl(New Control() {L_STATUS, L_STATUS_PMT}, True)
            ARR_INDEX(13) = -1

            Call Enable(True)
            Call EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH, M_GEN)

            ' The copy starts unpaid, so the balance equals the total.
            T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
            T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim

        End If

        M_VALUE = Nothing

    End Sub

    ''' <summary>
    ''' Keeps the current contents but detaches them from the stored order, so the next save inserts
    ''' a new order under a generated ID, unpaid, with the balance equal to the total.
    ''' </summary>
    Sub Click_Copy_To()

        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""

        Call ClearCtrl(New Control() {L_STATUS, L_STATUS_PMT}, True)
        ARR_INDEX(13) = -1

        Call Enable(True)
        Call EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH, M_GEN)

        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim

    End Sub

End Class
