Imports CustomClass

Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    Friend WithEvents M_T1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_TERM As System.Windows.Forms.Button
    Friend WithEvents T_TERM As System.Windows.Forms.TextBox
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents T_LOC As System.Windows.Forms.Label
    Friend WithEvents T_LOC_ALL As System.Windows.Forms.Label
    Friend WithEvents L_QTY As System.Windows.Forms.Label
    Friend WithEvents T_QOH As System.Windows.Forms.Label
    Friend WithEvents T_QOH_ALL As System.Windows.Forms.Label
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_VAT As CustomClass.CustomTextBox
    Friend WithEvents T_DISC As CustomClass.CustomTextBox
    Friend WithEvents L_PO As System.Windows.Forms.Label
    Friend WithEvents T_PO As System.Windows.Forms.TextBox

    Public T_CUR As New TextBox
    Public T_RATE1 As New TextBox
    Public T_RATE2 As New TextBox
    Public TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox}

    Public Sub New()
        InitializeComponent()
        Try
            BTN_GRID = DGV.att_Button
            Enable(False)
            CustomModule.LoadSysType("AP_IN", New ComboBox() {C_TYPE}, New String() {"AP_IN_TT"})
            For I As Integer = C_TYPE.Items.Count - 1 To 1 Step -1
                C_TYPE.Items.RemoveAt(I)
            Next
            MyCurrency(1)
            TableName = "dorvolio_ap_ret T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id"
            OrderBy = "T1.var_id"
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_venid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), T1.dat_date, T1.dat_due, 0, COALESCE(T1.dou_disper, 0), COALESCE(T1.dou_taxper, 0), COALESCE(T1.dou_taxper1, 0), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_taxdol, 0), COALESCE(T1.dou_taxdol1, 0), COALESCE(T1.var_po, '')"
            Ctr = New Control() {T_ID, C_TYPE, T_VEN, T_VEN_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_PMT, T_TERM, T_REF, T_REM, D_DATE, D_DUE, T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_CUR, T_RATE1, T_RATE2, T_VAT.T_1, T_WHT.T_1, T_PO}
            Cond = Nothing
            ModuleID = CStr(CustomModule.F.Tag)
            Da = CustomModule.MySqlDataAdapter(New String() {"dorvolio_ap_ret_det", "dorvolio_sys_tem_ap_ret"}, "AP_RET_PI", New String() {"var_id = @var_id", "int_line = @int_line"}, Ds)
        Catch ex As Exception
            CustomModule.Loading_Message(CustomModule.MSG_TYPE.MSG_ERROR, CustomModule.MSG_KEY.MSG_EXCEPTION, New String() {ex.Message})
        End Try
    End Sub

    Public Sub MyAddNewVendor()
        Dim F_VEN As New MT.MT_VEN
        Dim DT As DataTable
        With F_VEN
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            If .ShowDialog() = DialogResult.Yes Then
                DT = CustomModule.GetTable("dorvolio_mt_ven", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_term, '') AS `var_term`, COALESCE(var_cur, '') AS `var_cur`", Nothing, New Object() {"var_id", "=", .T_ID.Text.Trim()}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_VEN.Text = CStr(DT.AsEnumerable().ElementAtOrDefault(0)("var_id"))
                    T_VEN_NAME.Text = CStr(DT.AsEnumerable().ElementAtOrDefault(0)("var_name"))
                    T_TERM.Text = CStr(DT.AsEnumerable().ElementAtOrDefault(0)("var_term"))
                    D_DUE.Value = CustomModule.SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date)
                    T_CUR.Text = CStr(DT.AsEnumerable().ElementAtOrDefault(0)("var_cur"))
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End If
        End With
        F_VEN.Dispose()
    End Sub

    Public Sub MyAddNewClass(rr As DataGridViewRow)
        Dim F_CLA As New MT.MT_CLA
        Dim ROW As DataGridViewRow
        With F_CLA
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                ROW = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                If IsNothing(rr) Then
                    T_CLA.Text = CStr(ROW.Cells(0).Value)
                    T_CLA_NAME.Text = CustomModule.NullOK(ROW.Cells(1).Value)
                Else
                    rr.Cells("Class Id").Value = ROW.Cells(0).Value
                End If
            End If
        End With
        F_CLA.Dispose()
    End Sub

    Public Sub MyAddNewTerm()
        Dim F_TERM As New MT.MT_PMT_TERM
        Dim ROW As DataGridViewRow
        With F_TERM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = DialogResult.Yes Then
                ROW = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                T_TERM.Text = CStr(ROW.Cells(0).Value)
                D_DUE.Value = CustomModule.SysDueDate(T_TERM.Text.Trim(), D_DATE.Value.Date)
            End If
        End With
        F_TERM.Dispose()
    End Sub

    Public Sub MyCurrency(P_ACTION As Integer)
        Dim DS_CUR As DataSet
        Dim ROW As DataRow
        DS_CUR = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", New Object() {"P1", T_CUR.Text.Trim(), "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd")})
        If DS_CUR.Tables(0).Rows.Count > 0 Then
            ROW = DS_CUR.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1
                    P_DEC_QTY_FUN = CInt(ROW("C_DEC_QTY"))
                    P_DEC_COST_FUN = CInt(ROW("C_DEC_UC"))
                    P_DEC_AMT_FUN = CDbl(ROW("C_DEC_AMT"))
                    P_DEC_PER = CInt(ROW("C_DEC_PER"))
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = CStr(ROW("C_CUR"))
                    T_RATE1.Text = CStr(1)
                    T_RATE2.Text = CStr(1)
                    L_RATE.Text = "Exchange Rate : 1 " & ROW("C_CUR") & " = 1 " & ROW("C_CUR")
                    T_TOTAL_FUN.T_2.Text = CStr(ROW("C_CUR"))
                Case Else
                    If P_ACTION = 2 Then
                        T_RATE1.Text = CStr(ROW("C_RATE"))
                        T_RATE2.Text = CStr(ROW("C_VALUE"))
                    End If
                    P_DEC_COST_FOR = CInt(ROW("C_DEC_UC"))
                    P_DEC_AMT_FOR = CDbl(ROW("C_DEC_AMT"))
                    P_DEC_RATE_FOR = CInt(ROW("C_DEC_RATE"))
                    If ROW("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim() & " = " & T_RATE2.Text.Trim() & " " & T_CUR.Text.Trim()
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim() & " = " & T_RATE2.Text.Trim() & " " & T_TOTAL_FUN.T_2.Text.Trim()
                    End If
                    T_SUB.T_2.Text = T_CUR.Text.Trim()
                    T_DISC.T_2.Text = T_CUR.Text.Trim()
                    T_VAT.T_2.Text = T_CUR.Text.Trim()
                    T_WHT.T_2.Text = T_CUR.Text.Trim()
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim()
                    T_PAID.T_2.Text = T_CUR.Text.Trim()
                    T_BAL.T_2.Text = T_CUR.Text.Trim()
            End Select
            B_RATE.Enabled = Not ROW("C_DEF")
        End If
    End Sub

    Public Function BatchLoc(P1 As String) As String()
        Dim DT As DataTable
        DT = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_BATCH", New Object() {"P1", P1}).Tables(0)
        Return New String() {CStr(DT.AsEnumerable().ElementAtOrDefault(0)(0)), CStr(DT.AsEnumerable().ElementAtOrDefault(0)(1))}
    End Function

    Public Sub Enable(Enable As Boolean)
        CustomModule.EnableCtrl(Enable, New Control() {B_DISC, B_WHT, B_VAT, B_CLA, B_PAID, B_VEN, B_TERM, C_TYPE, T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_VEN, T_PO})
        CustomModule.EnableCtrl(Enable, New ToolStripMenuItem() {M_SAVE, M_DELETE, M_T, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_T, M_PUR, M_ATTACH, M_GEN})
    End Sub

    Public Sub Clear()
        CustomModule.ClearCtrl(New Control() {D_DATE, D_DUE, T_TERM, L_STATUS, L_PMT, T_CLA, T_CLA_NAME, T_VEN, T_VEN_NAME, T_REF, T_REM, T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1, T_RATE1, T_RATE2, T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR, T_PO}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = CStr(0)
        T_QOH_ALL.Text = CStr(0)
    End Sub

    Public Sub Click_New()
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."
        L_VAT.Text = "VAT"
        L_WHT.Text = "WHT"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        CustomModule.ARR_INDEX(8) = -1
        CustomModule.EnableCtrl(False, New ToolStripMenuItem() {M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_T, M_PUR, M_ATTACH})
        MyCurrency(1)
    End Sub
End Class
