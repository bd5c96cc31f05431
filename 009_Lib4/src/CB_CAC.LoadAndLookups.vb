Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class CB_CAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The clearance is set up when it loads, as CB_CAR is in its constructor: the type list, the
    ''' paging query with one control per column, the detail adapter and the functional currency.
    ''' </summary>
    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            MyIcon(Me)
            Me.Top = 0
            BTN_GRID = DGV.att_Button
            LoadSysType("CB_CAC", {C_TYPE}, {"CB_CAC"})
            TableName = "dorvolio_cb_cac T1 " _
                      & "LEFT JOIN dorvolio_mt_emp T2 ON T1.var_empid = T2.var_id " _
                      & "LEFT JOIN dorvolio_mt_acc T3 ON T1.var_accid = T3.var_id " _
                      & "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id"
            OrderBy = "T1.var_id"
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_accid, ''), COALESCE(T3.var_name, ''), " _
                  & "COALESCE(T1.var_empid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T4.var_name, ''), " _
                  & "COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), " _
                  & "COALESCE(T1.var_pmtref, ''), T1.dat_date, COALESCE(T1.dou_amt, 0), COALESCE(T1.var_cur, ''), " _
                  & "COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_funamt, 0)"
            ' One control per column of Field, in the same order.
            Ctr = {T_ID, C_TYPE, T_ACC, T_ACC_NAME, T_EMP, T_EMP_NAME, T_CLA, T_CLA_NAME, L_STATUS, T_REF, T_REM, T_METH,
                   T_PMT_REF, D_DATE, T_CASH.T_1, T_CUR, T_RATE1, T_RATE2, T_TOTAL_FUN.T_1}
            Cond = Nothing
            Da = CustomModule.MySqlDataAdapter({"dorvolio_cb_cac_det"}, "CB_CAC", {"var_id = @var_id"}, Ds)
            MyCurrency(1)
            ' A non-modal form opens read-only, as CB_CAR does.
            If Me.Modal = False Then Enable(False)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

    Public Sub Click_New()
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH)
        ClearCtrl({D_DATE, L_STATUS, T_METH, T_CLA, T_CLA_NAME, T_ACC, T_ACC_NAME, T_EMP, T_EMP_NAME, T_PMT_REF, T_REF, T_REM, T_CASH.T_1, T_TOTAL_FUN.T_1}, True)
        DGV.Rows.Clear()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = "" : M_ATTACH.Image = Nothing
        BTN_GRID.Visible = True
        ARR_INDEX(FrmRep.FrmCBCAC) = -1
        C_TYPE.SelectedIndex = 0
        MyDefaultAccount()
        MyCurrency(2)
    End Sub

    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_METH, B_CLA, B_ACC, B_EMP, B_RATE, T_METH, C_TYPE, D_DATE, T_REF, T_CLA, T_REM, T_ACC, T_EMP, T_PMT_REF, DGV)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_AP, M_ACTION, M_VIEW, M_ATTACH)
    End Sub

    ''' <summary>
    ''' As CB_CAR.MyCurrency: 1 resets to the functional currency at rate 1, 2 takes the rates of
    ''' T_CUR on the document date, any other value keeps the rates and refreshes the decimals and
    ''' the rate label.
    ''' </summary>
    Public Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If DS.Tables(0).Rows.Count > 0 Then
            Dim DR As DataRow = DS.Tables(0).Rows(0)
            If P_ACTION = 1 Then
                P_DEC_AMT_FUN = DR("C_DEC_AMT")
                P_DEC_AMT_FOR = P_DEC_AMT_FUN
                T_CUR.Text = DR("C_CUR")
                T_RATE1.Text = 1
                T_RATE2.Text = 1
                L_RATE.Text = "Exchange Rate : 1 " & DR("C_CUR") & " = 1 " & DR("C_CUR")
                T_TOTAL_FUN.T_2.Text = DR("C_CUR")
            Else
                If P_ACTION = 2 Then
                    T_RATE1.Text = DR("C_RATE")
                    T_RATE2.Text = DR("C_VALUE")
                End If
                P_DEC_AMT_FOR = DR("C_DEC_AMT")
                P_DEC_RATE_FOR = DR("C_DEC_RATE")
                If DR("C_TYPE") = "Home To Foreign" Then
                    L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                Else
                    L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                End If
                T_CASH.T_2.Text = T_CUR.Text.Trim
            End If
            B_RATE.Enabled = Not DR("C_DEF")
        End If
    End Sub

#Region "Add New"

    Public Sub MyAddNewEmployee()
        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_EMP") Then Exit Sub
        Dim Frm As New MT.MT_EMP
        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable = GetTable("dorvolio_mt_emp", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_EMP.Text = DT(0)(0)
                    T_EMP_NAME.Text = DT(0)(1)
                    Load_Press(T_EMP.Text.Trim, T_ID.Text.Trim)
                    Calculate_Master()
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewMethod()
        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_PMT_METH") Then Exit Sub
        Dim Frm As New MT.MT_PMT_METH
        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable = GetTable("dorvolio_mt_pmt_meth", "var_id", Nothing, {"var_id", "=", .DGV.Rows(.DGV.CurrentCell.RowIndex).Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then T_METH.Text = DT(0)(0)
            End If
        End With
    End Sub

    ''' <summary>Without a row the new account fills the header and sets the currency; with one it fills the row.</summary>
    Public Sub MyAddNewAccount(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_ACC") Then Exit Sub
        Dim Frm As New MT.MT_ACC
        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, ''), COALESCE(var_cur, '')", Nothing, {"var_id", "=", .DGV.Rows(.DGV.CurrentCell.RowIndex).Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    If IsNothing(rr) Then
                        T_ACC.Text = DT(0)(0)
                        T_ACC_NAME.Text = DT(0)(1)
                        T_CUR.Text = DT(0)(2)
                        MyCurrency(2)
                        Calculate_Master()
                    Else
                        rr.Cells("Account Id").Value = DT(0)(0)
                        rr.Cells("Account Name").Value = DT(0)(1)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>Without a row the new class fills the header, with one the row's Class Id.</summary>
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_CLA") Then Exit Sub
        Dim Frm As New MT.MT_CLA
        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", .DGV.Rows(.DGV.CurrentCell.RowIndex).Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    If IsNothing(rr) Then
                        T_CLA.Text = DT(0)(0)
                        T_CLA_NAME.Text = DT(0)(1)
                    Else
                        rr.Cells("Class Id").Value = DT(0)(0)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>Yes in the purchase listing opens a new purchase invoice.</summary>
    Public Sub MyAddNewPurchaseInvoice()
        If MyPermission(FrmRep.FrmPayment, Permission.Add, "AP_IN") Then Exit Sub
        Dim Tmp_FORM As Form = GetChild("AP_IN", "AP_IN")
        Dim _Form As Lib1.AP_IN = If(IsNothing(Tmp_FORM), New Lib1.AP_IN(), CType(Tmp_FORM, Lib1.AP_IN))
        With _Form
            .BringToFront()
            .MdiParent = F
            .Show()
            .WindowState = FormWindowState.Normal
            .M_NEW.PerformClick()
        End With
    End Sub

#End Region

#Region "Lookup list"

    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        Dim _Form As Form = TryCast(Controls("SHOW"), Form)
        _Form.Close()
        Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CUS : MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_ACC : MyAddNewAccount(Nothing)
            Case CTRL_KEYPRESS.T_METH : MyAddNewMethod()
            Case CTRL_KEYPRESS.T_CLA : MyAddNewClass(Nothing)
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_ACC : T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CUS : T_EMP.Focus()
            Case CTRL_KEYPRESS.T_METH : T_METH.Focus()
            Case CTRL_KEYPRESS.T_CLA : T_CLA.Focus()
        End Select
    End Sub

    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim _Form As Form = TryCast(Controls("SHOW"), Form)
        Dim LIST As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If LIST.SelectedRows.Count = 0 Then Exit Sub
        Dim Picked As DataGridViewRow = LIST.SelectedRows(0)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                ARR_INDEX(FrmRep.FrmCBCAC) = INDEX_NUM("dorvolio_cb_cac", Picked.Cells(0).Value, "")
                B_N.PerformClick()
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Text = Picked.Cells(0).Value
                T_ACC_NAME.Text = Picked.Cells(1).Value
                T_CUR.Text = Picked.Cells("Currency").Value
                MyCurrency(2)
                Calculate_Master()
            Case CTRL_KEYPRESS.T_CUS
                T_EMP.Text = Picked.Cells(0).Value
                T_EMP_NAME.Text = Picked.Cells(1).Value
                Load_Press(T_EMP.Text.Trim, T_ID.Text.Trim)
                Calculate_Master()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Text = Picked.Cells(0).Value
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Text = Picked.Cells(0).Value
                T_CLA_NAME.Text = Picked.Cells(1).Value
        End Select
        _Form.Close()
    End Sub

#End Region

#Region "Grid"

    ''' <summary>F5 in a grid cell opens the lookup of the cell's column.</summary>
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.F5 Then BTN_GRID.PerformClick()
    End Sub

    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.F5 Then BTN_GRID.PerformClick()
    End Sub

    ''' <summary>As AP_PY: only the first change of an edit recalculates, so the cells Calculate_Detail writes do not recurse.</summary>
    Public Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then Exit Sub
        If Not Changed Then Changed = True Else Exit Sub
        Calculate_Detail(e.ColumnIndex, e.RowIndex)
    End Sub

    Public Sub DGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV.CellBeginEdit
        Changed = False
    End Sub

#End Region

End Class
