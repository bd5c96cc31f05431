' Sets up a sales-order form, binding its controls to a joined query over order, customer, class
' and employee tables, and provides shortcuts for creating an employee, a price code or a customer
' shipping address without leaving the order. The constructor fills the shared TableName, OrderBy,
' Field and Ctr settings, whose Field expressions and Ctr controls line up by position, 29 entries
' each. The three add-new methods each check permission first, open a master-data dialog modally,
' then re-query the database and copy the saved record's values into this form's fields.
Imports CustomClass.CustomModule

Imports MySql.Data.MySqlClient
Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hidden controls that receive query columns with no visible field: currency, the two exchange
    ''' rates, three percentages and the shipping address id.
    ''' </summary>
    Dim T_CUR As New TextBox
    Dim T_RATE1 As New TextBox
    Dim T_RATE2 As New TextBox
    Dim TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox}

    Public Sub New()
        InitializeComponent()

        Try
            BTN_GRID = DGV.att_Button

            Enable(False)

            LoadSysType("AR_IN", {C_TYPE}, {"AR_IN_TT"})
            ' Removes every item but index 0, walking backwards so each removal leaves the indexes
            ' still to visit unchanged; with three items it removes 2, then 1, keeping item 0.
            For I = C_TYPE.Items.Count - 1 To 1 Step -1
                C_TYPE.Items.RemoveAt(I)
            Next

            MyCurrency(1)

            TableName = "dorvolio_ar_so T1 " _
                & "LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id " _
                & "LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id " _
                & "LEFT JOIN dorvolio_mt_emp T4 ON T1.var_empid = T4.var_id"
            OrderBy = "T1.var_id"

            ' Each position here feeds the Ctr control at the same index, so a new column needs a
            ' control inserted at the same spot. Column 17 is the constant 0, so T_PAID.T_1 always
            ' loads as zero. The COALESCE calls turn NULLs into empty text, 0, or 1 for the rates.
            Field = "T1.var_id" _
                & ", COALESCE(T1.var_type, '')" _
                & ", COALESCE(T1.var_cusid, '')" _
                & ", COALESCE(T2.var_name, '')" _
                & ", COALESCE(T1.var_empid, '')" _
                & ", COALESCE(T4.var_name, '')" _
                & ", COALESCE(T1.var_claid, '')" _
                & ", COALESCE(T3.var_name, '')" _
                & ", COALESCE(T1.var_pricecode, '')" _
                & ", COALESCE(T1.var_status, '')" _
                & ", COALESCE(T1.var_pmtstatus, '')" _
                & ", COALESCE(T1.var_term, '')" _
                & ", COALESCE(T1.var_ref, '')" _
                & ", COALESCE(T1.var_desc, '')" _
                & ", T1.dat_date" _
                & ", T1.dat_due" _
                & ", 0" _
                & ", COALESCE(T1.dou_disper, 0)" _
                & ", COALESCE(T1.dou_taxper, 0)" _
                & ", COALESCE(T1.dou_taxper1, 0)" _
                & ", COALESCE(T1.var_cur, '')" _
                & ", COALESCE(T1.dou_rate, 1)" _
                & ", COALESCE(T1.dou_rate1, 1)" _
                & ", COALESCE(T1.dou_taxdol, 0)" _
                & ", COALESCE(T1.dou_taxdol1, 0)" _
                & ", COALESCE(T1.var_shipid, '')" _
                & ", COALESCE(T1.var_shipaddr, '')" _
                & ", COALESCE(T1.var_po, '')" _
                & ", COALESCE(T1.var_so, '')"

            Ctr = {T_ID,
                   C_TYPE,
                   T_CUS,
                   T_CUS_NAME,
                   T_EMP,
                   T_EMP_NAME,
                   T_CLA,
                   T_CLA_NAME,
                   T_PRI_COD,
                   L_STATUS,
                   L_STATUS_PMT,
                   T_TERM,
                   T_REF,
                   T_REM,
                   D_DATE,
                   D_DUE,
                   T_PAID.T_1,
                   TXT_HIDE(0),
                   TXT_HIDE(1),
                   TXT_HIDE(2),
                   T_CUR,
                   T_RATE1,
                   T_RATE2,
                   T_VAT.T_1,
                   T_WHT.T_1,
                   TXT_HIDE(3),
                   T_SA_NAME,
                   T_PO,
                   T_SO}

            Cond = Nothing
        Catch ex As Exception
            ' Any setup failure is only reported, with the exception message; the form is still
            ' constructed, possibly partly configured.
            Loading_Message(MSG_TYPE.ALL_TYPE, MSG_KEY.TIME_CONNECT, {ex.Message})
        End Try
    End Sub
    Public Sub MyAddNewEmployee()
        ' A True result ends the method before any dialog opens.
        If MyPermission(FrmRep.None, Permission.AddNew, "MT_EMP") Then Exit Sub

        Using OBJ As MT.MT_EMP = New MT.MT_EMP
        With OBJ
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False

            ' The dialog starts in new-record mode. The TAB keystroke is only queued here and is
            ' processed once ShowDialog begins pumping messages.
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            .K_SO.Checked = True

            ' The new employee is read back by the id typed in the dialog, but only if it is
            ' active and has tin_rep = 1; otherwise no row returns and T_EMP keeps its old value.
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable = GetTable("dorvolio_mt_emp T1",
                                               "T1.var_id, " _
                                               & "COALESCE(T1.var_name, '') AS `var_name`",
                                               Nothing,
                                               {"T1.var_id", "=", .T_ID.Text.Trim(), "AND",
                                                "COALESCE(tin_inactive, 0)", "=", 0, "AND",
                                                "tin_rep", "=", 1},
                                               Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_EMP.Text = DT(0)(0)
                    T_EMP_NAME.Text = DT(0)(1)
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewPriceCode()
        If MyPermission(FrmRep.None, Permission.AddNew, "MT_PRI_COD") Then Exit Sub

        Using OBJ As MT.MT_PRI_COD = New MT.MT_PRI_COD
        With OBJ
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False

            .M_NEW.PerformClick()

            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The saved price code is taken from the first cell of the dialog grid's current
                ' row, then confirmed active before T_PRI_COD is filled.
                Dim DGV_Row As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_pri_cod", "var_id",
                                               Nothing,
                                               {"var_id", "=", DGV_Row.Cells(0).Value, "AND",
                                                "COALESCE(tin_inactive, 0)", "=", 0},
                                               Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_PRI_COD.Text = DT(0)(0)
                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewShipAddress()
        If MyPermission(FrmRep.None, Permission.AddNew, "MT_CUS") Then Exit Sub
        ' Stops unless T_CUS holds the id of an active customer, because the new address is stored
        ' under that customer.
        If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", {"var_id", "=", T_CUS.Text.Trim(), "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Exit Sub

        Using OBJ As MT.MT_SHIP_ADDR = New MT.MT_SHIP_ADDR
        With OBJ
            .Text = "Add Shipping Address Information"
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .AddedMode = True

            Dim DT As DataTable = GetTable("dorvolio_mt_ship_addr", "var_id",
                                           Nothing,
                                           {"var_num", "=", T_CUS.Text.Trim(), "AND",
                                            "var_type", "=", "MT-CUS", "AND",
                                            "tin_default", "=", 1},
                                           Nothing, Nothing)
            ' If the customer already has a default address, the new one starts as non-default;
            ' the user can still tick K_SHIP.
            If DT.Rows.Count > 0 Then
                .K_SHIP.Checked = 0
            End If

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The next id is the highest numeric var_id for this customer plus one, computed
                ' after the dialog closes: ids "1", "2" and "5" give 6, and no addresses give 0 +
                ' 1 = 1.
                Dim DT1 As DataTable = GetTable("dorvolio_mt_ship_addr T1",
                                       "COALESCE(MAX(CONVERT(T1.var_id, UNSIGNED INTEGER)), 0) + 1 AS `MAX_NUM`",
                                       Nothing,
                                       {"T1.var_num", "=", T_CUS.Text.Trim(), "AND",
                                        "T1.var_type", "=", "MT-CUS"},
                                       Nothing, Nothing)

                ' Clears the default flag on all of the customer's addresses before inserting, so
                ' a newly ticked default replaces the previous one.
                If .K_SHIP.Checked Then
                    UpdateTable("dorvolio_mt_ship_addr", {"var_num", "=", T_CUS.Text.Trim(), "AND",
                                                     "var_type", "=", "MT-CUS"},
                                                    {"tin_default", 0})
                End If

                InsertTable("dorvolio_mt_ship_addr",
                            {"var_num", T_CUS.Text.Trim(),
                             "var_type", "MT-CUS",
                             "var_id", DT1(0)(0),
                             "var_name", .T_ADDR_NAME.Text.Trim(),
                             "var_addr", .T_ADDR.Text.Trim(),
                             "var_addr1", .T_ADDR_1.Text.Trim(),
                             "var_addr2", .T_ADDR_2.Text.Trim(),
                             "var_addr3", .T_ADDR_3.Text.Trim(),
                             "var_addr4", .T_ADDR_4.Text.Trim(),
                             "var_addr5", .T_ADDR_5.Text.Trim(),
                             "var_addr6", .T_ADDR_6.Text.Trim(),
                             "var_addr7", .T_ADDR_7.Text.Trim(),
                             "tin_default", If(.K_SHIP.Checked, 1, 0)})
                ' Puts the new id in the hidden control bound to var_shipid. T_SA gets the address
                ' name, and T_SA_NAME gets the first address line, which is the field bound to
                ' var_shipaddr.
                TXT_HIDE(3).Text = DT1(0)(0)
                T_SA.Text = .T_ADDR_NAME.Text.Trim()
                T_SA_NAME.Text = .T_ADDR.Text.Trim()
            End If
        End With
        End Using
    End Sub
End Class
