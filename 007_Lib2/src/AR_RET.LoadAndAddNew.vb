' Keeps the form for sales-return records (dorvolio_ar_ret) and lets the user add linked master
' data without leaving it. The constructor sets the query used to load a return: a join to
' customer, class and employee names, with a column list that lines up one to one with the Ctr
' control array. Each MyAddNew method checks permission, opens a master-data dialog, and on a
' positive result re-reads or writes the database and copies the resulting id or name into this
' form's fields.
Imports CustomClass
Imports MT

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' T_CUR, T_RATE1, T_RATE2 and TXT_HIDE are created here rather than as designer controls, so
    ''' they hold query values that have no visible field: currency, the two rates, the discount and
    ''' tax percentages and the shipping address id.
    ''' </summary>
    Private T_CUR As New System.Windows.Forms.TextBox
    Private T_RATE1 As New System.Windows.Forms.TextBox
    Private T_RATE2 As New System.Windows.Forms.TextBox
    Private TXT_HIDE() As System.Windows.Forms.TextBox = {New System.Windows.Forms.TextBox, New System.Windows.Forms.TextBox, _
                                                          New System.Windows.Forms.TextBox, New System.Windows.Forms.TextBox}

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Try
            BTN_GRID = DGV.att_Button

            ' Enable(FALSE) runs before any data is loaded, so the form starts read-only.
            Enable(FALSE)

            LoadSysType("AR_IN", {Me.C_TYPE}, {"AR_IN_TT"})

            ' Removes items from the end down to index 1, leaving only the first loaded type;
            ' counting down keeps the remaining indexes valid, and with one or no items the loop
            ' does not run.
            For R As Integer = C_TYPE.Items.Count - 1 To 1 Step -1
                C_TYPE.Items.RemoveAt(R)
            Next
           
            MyCurrency(1)

            TableName = "dorvolio_ar_ret T1 " & _
            "LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id " & _
            "LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id " & _
            "LEFT JOIN dorvolio_mt_emp T4 ON T1.var_empid = T4.var_id"
            OrderBy = "T1.var_id"
            ' The constant 0 fills the position that lines up with T_PAID.T_1, so the paid amount
            ' is not read from the table; NULLs become empty text, 0 or a rate of 1.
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
            "COALESCE(T1.var_shippmtstatus, ''), " & _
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
            "COALESCE(T1.var_po, ''), " & _
            "COALESCE(T1.var_so, '')"


            ' Ctr and Field both hold 30 entries in the same order (e.g. the 19th column,
            ' dou_disper, sits against TXT_HIDE(0)), so adding a column needs a control at the
            ' matching position.
            Ctr = {T_ID, C_TYPE, T_CUS, T_CUS_NAME, T_EMP, T_EMP_NAME, T_CLA, T_CLA_NAME, T_PRI_COD, _
            L_STATUS, L_PMT_1, L_PMT_2, T_TERM, T_REF, T_REM, D_DATE, D_DUE, _
            T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_CUR, T_RATE1, T_RATE2, T_VAT.T_1, T_WHT.T_1, TXT_HIDE(3), T_SA_NAME, T_PO, T_SO}

            Cond = Nothing
            ModuleID = F.Tag

        Catch ex As Exception
            ' Any setup failure is reported through Loading_Message instead of stopping
            ' construction.
            Loading_Message(0, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub
    Public Sub MyAddNewEmployee()
        ' The method returns without doing anything when MyPermission returns True for the
        ' employee module.
        If MyPermission(FrmRep.Form, Permission.View, "MT_EMP") Then Exit Sub

        Using _MT_EMP As New MT_EMP
        With _MT_EMP
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            ' K_SO is checked before the dialog opens.
            .K_SO.Checked = True
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The saved employee is read back only if it is active and has tin_rep = 1, so a
                ' new employee without that flag leaves T_EMP unchanged.
                Dim Tbl As DataTable = GetTable("dorvolio_mt_emp T1", "T1.var_id, " & _
                    "COALESCE(T1.var_name, '') AS `var_name`", _
                   Nothing, _
                    New Object() {"T1.var_id", "=", .T_ID.Text.Trim, _
                    "AND", "COALESCE(tin_inactive, 0)", "=", 0, _
                    "AND", "tin_rep", "=", 1}, Nothing, Nothing)

                If Tbl.Rows.Count > 0 Then
                    T_EMP.Text = Tbl(0)(0)
                    T_EMP_NAME.Text = Tbl(0)(1)
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewPriceCode()
        If MyPermission(FrmRep.Form, Permission.View, "MT_PRI_COD") Then Exit Sub

        Using _MT_PRI_COD As New MT_PRI_COD
        With _MT_PRI_COD
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The new code's id comes from the first cell of the dialog grid's current row,
                ' then is checked against the active price codes.
                Dim Row As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim Tbl As DataTable = GetTable("dorvolio_mt_pri_cod", "var_id", Nothing, _
                    New Object() {"var_id", "=", Row.Cells(0).Value, _
                    "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)

                If Tbl.Rows.Count > 0 Then
                    T_PRI_COD.Text = Tbl(0)(0)
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewShipAddress()
        If MyPermission(FrmRep.Form, Permission.View, "MT_CUS") Then Exit Sub

        ' Stops when T_CUS does not name an active customer, because the new address is stored
        ' under that customer id.
        If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", _
                                 New Object() {"var_id", "=", T_CUS.Text.Trim, _
                                               "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Exit Sub

        Using _MT_SHIP_ADDR As New MT_SHIP_ADDR
        With _MT_SHIP_ADDR
            .Text = "Add Shipping Address Information"
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .AddedMode = True
            Dim Tbl As DataTable = GetTable("dorvolio_mt_ship_addr", "var_id", Nothing, _
                        New Object() {"var_num", "=", T_CUS.Text.Trim, _
                                   "AND", "var_type", "=", "MT-CUS", _
                                   "AND", "tin_default", "=", 1}, Nothing, Nothing)

            ' When the customer already has a default address, the dialog opens with K_SHIP
            ' unchecked.
            If Tbl.Rows.Count > 0 Then : .K_SHIP.Checked = FALSE
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The new id is the highest numeric var_id for this customer plus one: ids 1, 2
                ' and 5 give 6, and no rows give 0 + 1 = 1.
                Dim Tbl_1 As DataTable = GetTable("dorvolio_mt_ship_addr T1", "COALESCE(MAX(CONVERT(T1.var_id, UNSIGNED INTEGER)), 0) + 1 AS `MAX_NUM`", Nothing, _
                    New Object() {"T1.var_num", "=", T_CUS.Text.Trim, "AND", "T1.var_type", "=", "MT-CUS"}, Nothing, Nothing)
                ' Clearing every default for the customer before the insert means only the new row
                ' keeps tin_default = 1.
                If .K_SHIP.Checked Then
                    UpdateTable("dorvolio_mt_ship_addr", New Object() {"var_num", "=", T_CUS.Text.Trim, _
                                                               "AND", "var_type", "=", "MT-CUS"}, _
                                                               New Object() {"tin_default", 0})
                End If

                InsertTable("dorvolio_mt_ship_addr", New Object() {"var_num", T_CUS.Text.Trim, "var_type", "MT-CUS", _
                            "var_id", Tbl_1(0)(0), _
                            "var_name", .T_ADDR_NAME.Text.Trim, "var_addr", .T_ADDR.Text.Trim, _
                            "var_addr1", .T_ADDR_1.Text.Trim, "var_addr2", .T_ADDR_2.Text.Trim, _
                           "var_addr3", .T_ADDR_3.Text.Trim, "var_addr4", .T_ADDR_4.Text.Trim, _
                           "var_addr5", .T_ADDR_5.Text.Trim, "var_addr6", .T_ADDR_6.Text.Trim, _
                           "var_addr7", .T_ADDR_7.Text.Trim, _
                           "tin_default", If(.K_SHIP.Checked, 1, 0)})
                ' TXT_HIDE(3) lines up with var_shipid, so the return now points at the inserted
                ' address; T_SA gets its name and T_SA_NAME its address line.
                TXT_HIDE(3).Text = Tbl_1(0)(0)
                T_SA.Text = .T_ADDR_NAME.Text.Trim
                T_SA_NAME.Text = .T_ADDR.Text.Trim
            End If
        End With
        End Using
    End Sub
End Class
