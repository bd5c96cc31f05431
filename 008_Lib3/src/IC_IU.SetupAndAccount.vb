' Sets up the IC_IU form by reading quantity precision and a default currency, then configuring
' the query, the column-to-control mapping and the detail-table adapter. MyAddNewAccount opens a
' modal MT_ACC form in new-record mode and copies the created account into a given grid row.
Imports CustomClass.CustomModule
Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

    Public WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents B_N As System.Windows.Forms.Button
    Public WithEvents DGV As CustomClass.CustomDataGridView

    Dim T_CUR As New TextBox
    Dim P_DEC_QTY_FUN As Integer = 5
    Dim P_DEF_CUR As String = ""

    Sub New()
        InitializeComponent()
        Try
            BTN_GRID = DGV.att_Button
            Enable(False)
            Dim DsRate = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            ' When either result table is empty, the defaults remain: 5 and an empty currency.
            If DsRate.Tables(0).Rows.Count > 0 Then P_DEC_QTY_FUN = DsRate.Tables(0)(0)("int_qty")
            If DsRate.Tables(1).Rows.Count > 0 Then T_CUR.Text = DsRate.Tables(1)(0)("var_id") : P_DEF_CUR = T_CUR.Text
            '3. Gán các control
            TableName = "dorvolio_ic_iu T1 LEFT JOIN dorvolio_mt_cla T2 ON T1.var_claid = T2.var_id"
            OrderBy = "T1.var_id"
            ' Field has nine columns and Ctr has nine controls in corresponding order, so a new
            ' column needs a control at the same position.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cur, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_claid, ''), COALESCE(T2.var_name, ''), T1.dat_date"
            Ctr = {T_ID, C_TYPE, T_CUR, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, D_DATE}
            Cond = Nothing
            ModuleID = F.Tag
            Da = MySqlDataAdapter({"dorvolio_ic_iu_det", "dorvolio_sys_tem_ic_iu"}, "IC_IU_IU", {"var_id = @var_id", "int_line = @int_line"}, Ds)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.CANNOT_LOAD, ex.Message)
        End Try
    End Sub
    Sub MyAddNewAccount(rr As DataGridViewRow)
        ' Exits without opening the dialog whenever MyPermission returns True.
        If MyPermission(FrmRep.Unknown, Permission.Add, "MT_ACC") Then Exit Sub
        Dim oAcc As MT.MT_ACC
        Dim Dt As DataTable
        Dim dr As DataGridViewRow
        oAcc = New MT.MT_ACC
        With oAcc
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = DialogResult.Yes Then
                ' The new account is taken from the row holding the dialog grid's current cell.
                dr = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' The lookup filters out inactive accounts, so an inactive one leaves rr
                ' unchanged.
                Dt = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", dr.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If Dt.Rows.Count > 0 Then
                    rr.Cells("Usage Acc. Id").Value = Dt(0)(0)
                    rr.Cells("Usage Acc. Name").Value = Dt(0)(1)
                End If
            End If
        End With
        ' Disposal happens only after ShowDialog returns and the values have been read.
        oAcc.Dispose()
    End Sub

End Class
