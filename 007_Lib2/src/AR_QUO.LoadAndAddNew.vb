' Defines the customer quotation form's query and three helpers that create an employee, a price
' code or a customer shipping address in a modal master-data form, then copy the result back into
' this form. The constructor sets TableName, Field, OrderBy and Ctr, where Ctr lists 29 controls
' in the same order as the 29 columns of Field. Each add-new helper returns early when
' MyPermission yields True. After its dialog closes, each helper re-reads the database and fills
' fields only when a matching row comes back.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports CustomClass.CustomModule

Partial Public Class AR_QUO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These text boxes are created in code and take Field columns that have no control of their
    ''' own in Ctr. TXT_HIDE(3) also holds the shipping address id that MyAddNewShipAddress picks.
    ''' </summary>
    Private T_CUR As New TextBox
    Private T_RATE1 As New TextBox
    Private T_RATE2 As New TextBox
    Private TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox}

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            BTN_GRID = DGV.att_Button

            Enable(False)

            ' LoadSysType fills C_TYPE, then the loop removes every item after index 0, leaving
            ' only the first type. It runs backwards so RemoveAt never shifts an index it still
            ' has to visit; with 3 items it removes index 2, then 1.
            LoadSysType("AR_IN", {C_TYPE}, {"AR_IN_TT"})
            Dim J As Integer
            For J = C_TYPE.Items.Count - 1 To 1 Step -1
                C_TYPE.Items.RemoveAt(J)
            Next

            MyCurrency(1)
            TableName = "dorvolio_ar_quo T1 " & _
                "LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id " & _
                "LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id " & _
                "LEFT JOIN dorvolio_mt_emp T4 ON T1.var_empid = T4.var_id"
            OrderBy = "T1.var_id"
            ' The column order must stay aligned with Ctr. The literal 0 at position 16 fills
            ' T_PAID.T_1, and dou_disper, dou_taxper and dou_taxper1 land in TXT_HIDE(0) to
            ' TXT_HIDE(2). var_shipid goes to TXT_HIDE(3) and var_shipaddr to T_SA_NAME. Both
            ' rates default to 1 when null.
            Field = "T1.var_id, " & _
                    "COALESCE(T1.var_type, ''), " & _
                    "COALESCE(T1.var_cusid, ''), " & _
                    "COALESCE(T2.var_name, ''), " & _
                    "COALESCE(T1.var_empid, ''), " & _
                    "COALESCE(T4.var_name, ''), " & _
                    "COALESCE(T1.var_claid, ''), " & _
                    "COALESCE(T3.var_name, ''), " & _
                    "COALESCE(T1.var_pricecode, ''), " & _
                    "COALESCE(T1.var_status, ''), " & _
                    "COALESCE(T1.var_pmtstatus, ''), " & _
                    "COALESCE(T1.var_term, ''), " & _
                    "COALESCE(T1.var_ref, ''), " & _
                    "COALESCE(T1.var_desc, ''), " & _
                    "T1.dat_date, " & _
                    "T1.dat_due, " & _
                    "0, " & _
                    "COALESCE(T1.dou_disper, 0), " & _
                    "COALESCE(T1.dou_taxper, 0), " & _
                    "COALESCE(T1.dou_taxper1, 0), " & _
                    "COALESCE(T1.var_cur, ''), " & _
                    "COALESCE(T1.dou_rate, 1), " & _
                    "COALESCE(T1.dou_rate1, 1), " & _
                    "COALESCE(T1.dou_taxdol, 0), " & _
                    "COALESCE(T1.dou_taxdol1, 0), " & _
                    "COALESCE(T1.var_shipid, ''), " & _
                    "COALESCE(T1.var_shipaddr, ''), " & _
                    "T1.dat_from, " & _
                    "T1.dat_to"
            ' Adding, removing or reordering a column in Field means making the same change here.
            Ctr = {T_ID, C_TYPE, T_CUS, T_CUS_NAME, T_EMP, T_EMP_NAME, T_CLA, T_CLA_NAME, T_PRI_COD, L_STATUS, L_STATUS_PMT, T_TERM, T_REF, T_REM, D_DATE, D_DUE, T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_CUR, T_RATE1, T_RATE2, T_VAT.T_1, T_WHT.T_1, TXT_HIDE(3), T_SA_NAME, D_DF, D_DT}

            Cond = Nothing
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.LoadFail, {ex.Message})
        End Try
    End Sub

    Public Sub MyAddNewEmployee()
        If MyPermission(FrmRep.Lib1, Permission.Write, "MT_EMP") Then Return

        Dim V_Form As New MT.MT_EMP()
        With V_Form
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' M_NEW puts the dialog into new-record mode before it is shown. The queued TAB is
            ' only processed once ShowDialog starts its message loop.
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            .K_SO.Checked = True
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The saved employee is re-read by id and copied only if it is not inactive and
                ' has tin_rep = 1. An employee saved without the rep flag leaves T_EMP unchanged.
                Dim V_DT As DataTable = GetTable("dorvolio_mt_emp T1", _
                                                 "T1.var_id, " & _
                                                 "COALESCE(T1.var_name, '') AS `var_name`", , _
                                                 {"T1.var_id", "=", .T_ID.Text.Trim(), _
                                                  "AND", "COALESCE(tin_inactive, 0)", "=", 0, _
                                                  "AND", "tin_rep", "=", 1})
                If V_DT.Rows.Count > 0 Then
                    T_EMP.Text = V_DT(0)(0)
                    T_EMP_NAME.Text = V_DT(0)(1)
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewPriceCode()
        If MyPermission(FrmRep.Lib1, Permission.Write, "MT_PRI_COD") Then Return

        Dim V_Form As New MT.MT_PRI_COD()
        With V_Form
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The new price code's id is taken from the first cell of the dialog grid's
                ' current row, so that row must be the saved record.
                Dim ROW As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim V_DT As DataTable = GetTable("dorvolio_mt_pri_cod", "var_id", , _
                                                 {"var_id", "=", ROW.Cells(0).Value, _
                                                  "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If V_DT.Rows.Count > 0 Then
                    T_PRI_COD.Text = V_DT(0)(0)
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewShipAddress()
        If MyPermission(FrmRep.Lib1, Permission.Write, "MT_CUS") Then Return

        ' Stops unless T_CUS passes the check against active customers, because the address is
        ' stored under this customer id.
        If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", _
                                  "var_id", "=", T_CUS.Text.Trim, _
                                  "AND", "COALESCE(tin_inactive, 0)", "=", 0) Then Exit Sub

        Dim V_Form As New MT.MT_SHIP_ADDR
        With V_Form
            .Text = "Add Shipping Address Information"
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .AddedMode = True

            Dim V_DT As DataTable = GetTable("dorvolio_mt_ship_addr", "var_id", , _
                                             {"var_num", "=", T_CUS.Text.Trim, _
                                              "AND", "var_type", "=", "MT-CUS", _
                                              "AND", "tin_default", "=", 1})
            ' If the customer already has a default address, the dialog opens with K_SHIP unticked
            ' so the new address is not made default unless the user chooses it.
            If V_DT.Rows.Count > 0 Then .K_SHIP.Checked = False

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The next id is the highest numeric var_id for this customer plus one. For
                ' example, ids "1", "2" and "5" give 6, and no rows gives 0 + 1 = 1.
                Dim V_MAX_NUM As DataTable = GetTable("dorvolio_mt_ship_addr T1", _
                                                      "COALESCE(MAX(CONVERT(T1.var_id, UNSIGNED INTEGER)), 0) + 1 AS `MAX_NUM`", , _
                                                      {"T1.var_num", "=", T_CUS.Text.Trim, _
                                                       "AND", "T1.var_type", "=", "MT-CUS"})
                ' Existing defaults for this customer are cleared before the insert, so a new
                ' default address ends up as the only row with tin_default = 1.
                If .K_SHIP.Checked = True Then
                    UpdateTable("dorvolio_mt_ship_addr", _
                                {"var_num", "=", T_CUS.Text.Trim, _
                                 "AND", "var_type", "=", "MT-CUS"}, _
                                "tin_default", 0)
                End If

                InsertTable("dorvolio_mt_ship_addr", "var_num", T_CUS.Text.Trim, "var_type", "MT-CUS", "var_id", V_MAX_NUM(0)(0), _
                                                               "var_name", .T_ADDR_NAME.Text.Trim, _
                                                               "var_addr", .T_ADDR.Text.Trim, _
                                                               "var_addr1", .T_ADDR_1.Text.Trim, _
                                                               "var_addr2", .T_ADDR_2.Text.Trim, _
                                                               "var_addr3", .T_ADDR_3.Text.Trim, _
                                                               "var_addr4", .T_ADDR_4.Text.Trim, _
                                                               "var_addr5", .T_ADDR_5.Text.Trim, _
                                                               "var_addr6", .T_ADDR_6.Text.Trim, _
                                                               "var_addr7", .T_ADDR_7.Text.Trim, _
                                                               "tin_default", If(.K_SHIP.Checked = True, 1, 0))

                ' The new id goes into TXT_HIDE(3), the control matching var_shipid. T_SA gets the
                ' address name, and T_SA_NAME gets the first address line, matching var_shipaddr.
                TXT_HIDE(3).Text = V_MAX_NUM(0)(0)
                T_SA.Text = .T_ADDR_NAME.Text.Trim
                T_SA_NAME.Text = .T_ADDR.Text.Trim
            End If
        End With
    End Sub
End Class
