' Builds the query settings and control mapping for the AR_IN form, and lets the user add an
' employee from it. The constructor sets TableName, Field, OrderBy and Ctr so that each selected
' column fills the control at the same position. Columns with no visible control go into hidden
' text boxes. MyAddNewEmployee opens the employee form in add mode and copies the saved employee
' back.
Imports CustomClass

Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    Friend T_CUR As New TextBox
    Friend T_RATE1 As New TextBox
    Friend T_RATE2 As New TextBox
    ''' <summary>
    ''' Hidden holders for the discount percent, the two tax percents and the ship id, which have no
    ''' visible control.
    ''' </summary>
    Friend TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox}

    Public Property ModuleID() As String
    Public Sub New()
        InitializeComponent()
        Try

            BTN_GRID = DGV.att_Button
            Enable(False)
            Call LoadSysType("AR_IN", {C_TYPE}, {"AR_IN_TT"})

            Prefix()

            MyCurrency(1)

            TableName = "dorvolio_ar_in T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id LEFT JOIN dorvolio_mt_emp T4 ON T1.var_empid = T4.var_id"

            OrderBy = "T1.var_id"

            ' COALESCE turns nulls into '' or 0, and the rates into 1. The paid column is a
            ' literal 0, so T_PAID.T_1 starts at zero.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_empid, ''), COALESCE(T4.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_pricecode, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_retpmtstatus, ''), COALESCE(T1.var_shippmtstatus, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), T1.dat_date, T1.dat_due, 0, COALESCE(T1.dou_disper, 0), COALESCE(T1.dou_taxper, 0), COALESCE(T1.dou_taxper1, 0), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_taxdol, 0), COALESCE(T1.dou_taxdol1, 0), COALESCE(T1.var_shipid, ''), COALESCE(T1.var_shipaddr, ''), COALESCE(T1.var_prefix, ''), COALESCE(T1.var_po, ''), COALESCE(T1.var_so, '')"

            ' Must match Field one to one. For example, column 19 (dou_disper) lands in
            ' TXT_HIDE(0). Adding a column without its control shifts every later value.
            Ctr = {T_ID, C_TYPE, T_CUS, T_CUS_NAME, T_EMP, T_EMP_NAME, T_CLA, T_CLA_NAME, T_PRI_COD, L_STATUS, L_PMT, L_PMT_1, L_PMT_2, T_TERM, T_REF, T_REM, D_DATE, D_DUE, T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_CUR, T_RATE1, T_RATE2, T_VAT.T_1, T_WHT.T_1, TXT_HIDE(3), T_SA_NAME, C_PREFIX, T_PO, T_SO}

            Cond = Nothing

            ModuleID = F.Tag
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR_12, ex.Message)
        End Try
    End Sub

    Sub MyAddNewEmployee()
        ' The dialog opens only when MyPermission returns False.
        If Not MyPermission(FrmRep.Form, Permission.Add, "MT_EMP") Then
            Dim F As New MT.MT_EMP
            With F
                .StartPosition = FormStartPosition.CenterScreen
                .ShowInTaskbar = False
                .M_NEW.PerformClick()
                SendKeys.Send("{TAB}")
                .K_SO.Checked = True
                If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                    ' The saved id is kept only if that employee is active and has tin_rep = 1.
                    ' Otherwise T_EMP is left unchanged.
                    Dim dt As DataTable = GetTable("dorvolio_mt_emp T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0, "AND", "tin_rep", "=", 1}, Nothing, Nothing)

                    If dt.Rows.Count > 0 Then
                        T_EMP.Text = dt(0)(0)
                        T_EMP_NAME.Text = dt(0)(1)
                    End If
                End If
            End With
        End If
    End Sub

End Class
