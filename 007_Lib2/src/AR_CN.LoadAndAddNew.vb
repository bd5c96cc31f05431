' Sets up a form that reads one header row from a table joined to three lookup tables and maps its
' columns onto the form's controls. It also offers two helpers. Each opens a master-data entry
' dialog in new-record mode and, when the dialog returns Yes, copies the new record back into this
' form's lookup fields.
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports CustomClass
Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    Public WithEvents T_CUR, T_RATE1, T_RATE2 As New TextBox
    Friend WithEvents T_VAT, T_WHT As CustomClass.CustomTextBox
    ''' <summary>
    ''' Four hidden text boxes hold columns that have no visible control: the discount and tax
    ''' percents and the ship ID.
    ''' </summary>
    Public TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox}
#Region "LOAD FORM"
    Property ModuleID As String
    Public Sub New()
        InitializeComponent()
        Try
            BTN_GRID = DGV.att_Button
            Enable(False)
            LoadSysType("AR_IN", {C_TYPE}, {"AR_IN_TT"})

            MyCurrency(1)
            TableName = "dorvolio_ar_cn T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id LEFT JOIN dorvolio_mt_emp T4 ON T1.var_empid = T4.var_id"
            OrderBy = "T1.var_id"
            ' Field and Ctr both hold 30 entries in the same order, so each column lines up with
            ' the control at the same index. A new column needs a control at the matching
            ' position. COALESCE keeps text and number columns from being null, and the rates
            ' default to 1, but the two dates are left uncoalesced. The literal 0 fills T_PAID.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_empid, ''), COALESCE(T4.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_pricecode, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_shippmtstatus, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), T1.dat_date, T1.dat_due, 0, COALESCE(T1.dou_disper, 0), COALESCE(T1.dou_taxper, 0), COALESCE(T1.dou_taxper1, 0), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_taxdol, 0), COALESCE(T1.dou_taxdol1, 0), COALESCE(T1.var_shipid, ''), COALESCE(T1.var_shipaddr, ''), COALESCE(T1.var_po, ''), COALESCE(T1.var_so, '')"

            Ctr = {T_ID, C_TYPE, T_CUS, T_CUS_NAME, T_EMP, T_EMP_NAME, T_CLA, T_CLA_NAME, T_PRI_COD,
                    L_STATUS, L_PMT_1, L_PMT_2, T_TERM, T_REF, T_REM, D_DATE, D_DUE, T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2),
                    T_CUR, T_RATE1, T_RATE2, T_VAT.T_1, T_WHT.T_1, TXT_HIDE(3), T_SA_NAME, T_PO, T_SO}

            Cond = Nothing
            ModuleID = F.Tag
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.FORM_LOAD, {ex.Message})
        End Try
    End Sub
#End Region
    Sub MyAddNewEmployee()
        ' Leaves without opening the dialog whenever MyPermission returns True for adding to
        ' MT_EMP.
        If MyPermission(FrmRep.NONE, Permission.M_CAN_ADD, "MT_EMP") Then : Exit Sub : End If
        Using _F As New MT.MT_EMP
        With _F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False

            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            .K_SO.Checked = True


            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' Re-reads the ID typed in the dialog and accepts it only if it is active and has
                ' tin_rep = 1. Otherwise T_EMP and T_EMP_NAME keep their old values.
                Dim _Tb1 As DataTable = GetTable("dorvolio_mt_emp T1",
"T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0, "AND", "tin_rep", "=", 1}, Nothing, Nothing)
                If _Tb1.Rows.Count > 0 Then
                    T_EMP.Text = _Tb1(0)(0)
                    T_EMP_NAME.Text = _Tb1(0)(1)
                End If
            End If

        End With
        End Using
    End Sub

    Sub MyAddNewPriceCode()
        If MyPermission(FrmRep.NONE, Permission.M_CAN_ADD, "MT_PRI_COD") Then : Exit Sub : End If
        Using _F As New MT.MT_PRI_COD
        With _F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False

            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' Takes the new ID from the dialog grid's current row, so the grid must have a
                ' current cell after saving.
                Dim _Row As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim _Tb1 As DataTable = GetTable("dorvolio_mt_pri_cod", "var_id", Nothing, {"var_id", "=", _Row.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If _Tb1.Rows.Count > 0 Then
                    T_PRI_COD.Text = _Tb1(0)(0)
                End If
            End If
        End With
        End Using
    End Sub

End Class
