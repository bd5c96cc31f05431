' Sets up a data-entry form over a master table joined to vendor, class and account tables, with
' two detail tables loaded through one adapter. The constructor builds the adapter, the select
' list and the control array Ctr, whose order matches the select list. The MyAddNew routines open
' a master-data form in new-record mode and copy the saved record back into the header or into a
' grid row. MyCurrency reads rate data for the current T_CUR and D_DATE, so both must be set
' before it is called. Click_New resets the controls, clears the detail rows and reapplies the
' defaults in a fixed order.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These three text boxes are created in code rather than on the designer surface, so the
    ''' currency code and both rates can sit in Ctr alongside the visible controls.
    ''' </summary>
    Private Property T_CUR As New TextBox
    Private Property T_RATE1 As New TextBox
    Private Property T_RATE2 As New TextBox
    ''' <summary>
    ''' This points at table index 1 of Ds, which is the second table name passed to the adapter, so
    ''' reordering those names changes what DT_TEMP holds.
    ''' </summary>
    Public Property DT_TEMP As DataTable

    Public Sub New()

        ' เรียกใช้เพื่อออกแบบผ่าน Windows Form Designer
        InitializeComponent()
        BTN_GRID = DGV.att_Button
        Call Enable(False)
        B_PAID.Enabled = False
        LoadSysType("AP_PY", New ComboBox() {C_TYPE}, New String() {"AP_PY_TT"})
        ' Both detail tables are filtered by the same var_id = @var_id condition, one condition
        ' per table name, in the same order.
        Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_ap_py_det", "dorvolio_ap_py_app"}, "AP_PY_PI",
                                        New String() {"var_id = @var_id",
                                        "var_id = @var_id"}, Ds)
        DT_TEMP = Ds.Tables(1)
        Call Prefix()
        ' At this point T_CUR is still empty; case 1 replaces it with the C_CUR returned by the
        ' procedure and sets both rates to 1.
        Call MyCurrency(1)
        TableName = "dorvolio_ap_py T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id" & _
                               " LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id" & _
                               " LEFT JOIN dorvolio_mt_acc T4 ON T1.var_accid = T4.var_id"
        OrderBy = "T1.var_id"
        ' There are 19 select expressions and 19 controls in Ctr, and they line up by position;
        ' for example, the 13th field var_desc faces T_REM and dou_rate faces T_RATE1. COALESCE
        ' turns NULL text into '' and NULL rates into 1.
        Field = "T1.var_id, " _
        & "COALESCE(T1.var_type, ''), " _
        & "COALESCE(T1.var_accid, ''), " _
        & "COALESCE(T4.var_name, ''), " _
        & "COALESCE(T1.var_venid, ''), " _
        & "COALESCE(T2.var_name, ''), " _
        & "COALESCE(T1.var_claid, ''), " _
        & "COALESCE(T3.var_name, ''), " _
        & "COALESCE(T1.var_status, ''), " _
        & "COALESCE(T1.var_pmtstatus, ''), " _
        & "COALESCE(T1.var_prefix, ''), " _
        & "COALESCE(T1.var_ref, ''), " _
        & "COALESCE(T1.var_desc, ''), " _
        & "COALESCE(T1.var_pmttype, ''), " _
        & "COALESCE(T1.var_pmtref, ''), " _
        & "T1.dat_date, " _
        & "COALESCE(T1.dou_rate, 1), " _
        & "COALESCE(T1.dou_rate1, 1), " _
        & "COALESCE(T1.var_cur, '')"

        Ctr = {T_ID, C_TYPE, T_ACC, T_ACC_NAME, T_VEN, T_VEN_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_PMT, C_PREFIX, T_REF, T_REM, T_METH, T_PMT_REF, D_DATE, T_RATE1, T_RATE2, T_CUR}
        Cond = Nothing
    End Sub

    ''' <summary>
    ''' On Yes, the new vendor is read back by the dialog's T_ID to get its name, payment type and
    ''' currency. The rate is then reloaded for that currency, Load_Press runs with the vendor id
    ''' and this form's T_ID, and the totals are recalculated. If no row is found, nothing changes.
    ''' </summary>
    Sub MyAddNewVendor()
        Dim FRM As New MT.MT_VEN
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' SendKeys only queues the keystroke, so it is processed once the dialog below starts
            ' its message loop.
            SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable = GetTable("dorvolio_mt_ven", "var_id, COALESCE(var_name, '') AS `var_name`" &
                                               ", COALESCE(var_pmttype, '') AS `var_pmttype`, COALESCE(var_cur, '') AS `var_cur`",
                                                Nothing, New Object() {"var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_VEN.Text = DT(0)("var_id")
                    T_VEN_NAME.Text = DT(0)("var_name")
                    T_METH.Text = DT(0)("var_pmttype")
                    T_CUR.Text = DT(0)("var_cur")
                    Call MyCurrency(2)
                    Load_Press(DT(0)("var_id"), T_ID.Text.Trim)
                    Call Calculate_Master()
                End If
            End If
        End With
    End Sub

    Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        Dim FRM As New MT.MT_CLA
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The record is read from the dialog grid's current cell, so that cell must be on
                ' the saved row when the dialog returns Yes.
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' When no row is passed, the header fields are filled; otherwise only the given
                ' grid row's Class Id cell is set.
                If IsNothing(rr) Then
                    T_CLA.Text = r.Cells(0).Value
                    T_CLA_NAME.Text = NullOK(r.Cells(1).Value)
                Else
                    rr.Cells("Class Id").Value = r.Cells(0).Value
                End If
            End If
        End With
    End Sub

    Sub MyAddNewMethod()
        Dim FRM As New MT.MT_PMT_METH
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                T_METH.Text = r.Cells(0).Value
            End If
        End With
    End Sub

    Sub MyAddNewAccount(ByVal rr As DataGridViewRow)
        Dim FRM As New MT.MT_ACC
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                If IsNothing(rr) Then
                    T_ACC.Text = r.Cells(0).Value
                    T_ACC_NAME.Text = NullOK(r.Cells(1).Value)
                Else
                    rr.Cells("Account Id").Value = r.Cells(0).Value
                    rr.Cells("Account Name").Value = r.Cells(1).Value
                    ' The first grid row takes its class from the header. Later rows copy the
                    ' class from the row above the grid's current cell.
                    If rr.Index = 0 Then
                        rr.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim prevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        rr.Cells("Class Id").Value = prevRow.Cells("Class Id").Value
                    End If
                End If
            End If
        End With
    End Sub

    Sub MyCurrency(ByVal P_ACTION As Integer)
        ' The procedure takes name/value pairs: the trimmed currency, the fixed module code "AP"
        ' and the date formatted as yyyy-MM-dd. Only the first returned row is used, and an empty
        ' result leaves every control unchanged.
        Dim V_DATA() As Object = {"P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd")}
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", V_DATA)
        If DS.Tables(0).Rows.Count > 0 Then
            Dim DR As DataRow = DS.Tables(0).Rows(0)
            'Reset
            Select Case P_ACTION
                Case 1 'Currency Selected_Change
                    ' Action 1 copies the same decimal count to both the functional and the
                    ' foreign amounts, and stores the returned currency in the total box's Tag.
                    ' Later label text reads that Tag as the home currency.
                    P_DEC_AMT_FUN = DR("C_DEC_AMT")
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = DR("C_CUR")
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & DR("C_CUR") & " = 1 " & DR("C_CUR")
                    T_TOTAL_FUN.T_2.Tag = DR("C_CUR")
                Case Else
                    ' Action 2 loads the rates from C_RATE and C_VALUE. Any other action other
                    ' than 1 keeps the current rates but still refreshes the decimals, the label
                    ' and the currency suffixes.
                    If P_ACTION = 2 Then 'Rate Change
                        T_RATE1.Text = DR("C_RATE")
                        T_RATE2.Text = DR("C_VALUE")
                    End If

                    P_DEC_AMT_FOR = DR("C_DEC_AMT")
                    P_DEC_RATE_FOR = DR("C_DEC_RATE")

                    ' With home currency X, T_RATE2 of 35 and T_CUR Y, "Home To Foreign" gives "1
                    ' X = 35 Y"; any other type gives "1 Y = 35 X".
                    If DR("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & NullOK(T_TOTAL_FUN.T_2.Tag) & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & NullOK(T_TOTAL_FUN.T_2.Tag)
                    End If
                    T_APP.T_2.Text = T_CUR.Text.Trim
                    T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_CASH.T_2.Text = T_CUR.Text.Trim
                    T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL_FUN.T_2.Text = T_CUR.Text.Trim
            End Select
            ' The rate button is disabled whenever C_DEF is true.
            B_RATE.Enabled = Not DR("C_DEF")

        End If
    End Sub

    Sub Enable(ByVal Enable As Boolean)
        ' Header inputs and menu items are toggled together; Click_New then switches several menu
        ' items back off.
        Call EnableCtrl(Enable, {B_CLA, B_ACC, B_VEN, B_METH, C_PREFIX, T_METH, C_TYPE, D_DATE, T_REF, T_CLA, T_REM, T_ACC, T_VEN, T_PMT_REF})
        Call EnableCtrl(Enable, {M_SAVE, M_DELETE, M_AUTO, M_CREDIT_GLACC, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_T})
    End Sub

    Sub Clear()
        Call ClearCtrl({D_DATE, C_PREFIX, L_STATUS, L_PMT, T_METH, T_CLA, T_CLA_NAME, T_ACC, T_VEN, T_VEN_NAME,
                           T_PMT_REF, T_ACC_NAME, T_REF, T_REM,
                           T_DISC.T_1, T_CASH.T_1, T_APP.T_1, T_TOTAL_FUN.T_1, T_TOTAL_FUN.T_2, T_PAID.T_1, T_BAL.T_1,
                           T_DISC.T_2, T_CASH.T_2, T_APP.T_2, T_PAID.T_2, T_BAL.T_2, DGV}, True)
    End Sub

    ''' <summary>
    ''' An unrecognised type leaves visibility and positions unchanged, but the grid is still
    ''' resized below.
    ''' </summary>
    Sub MyVisible(ByVal Type As String)
        Select Case Type
            Case ("Apply to Purchase Invoice")
                Call VisibleCtrl(False, {L_PAID, B_PAID, T_PAID, L_BAL, T_BAL})
                Call VisibleCtrl(True, {L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH, L_TOTAL_FUN, T_TOTAL_FUN})
                L_TOTAL_FUN.Top = T_APP.Top
                T_TOTAL_FUN.Top = T_APP.Top
                L_RATE.Top = T_APP.Top
                B_RATE.Top = T_APP.Top
            Case ("Apply to GL Account")
                Call VisibleCtrl(False, {L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL})

                Call VisibleCtrl(True, {L_TOTAL_FUN, T_TOTAL_FUN})
                L_TOTAL_FUN.Top = L_BAL.Top
                T_TOTAL_FUN.Top = T_BAL.Top
                L_RATE.Top = L_BAL.Top
                B_RATE.Top = L_BAL.Top
            Case ("Prepayment")
                Call VisibleCtrl(False, {L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH})
                Call VisibleCtrl(True, {L_TOTAL_FUN, T_TOTAL_FUN, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL})
                L_TOTAL_FUN.Top = T_APP.Top
                T_TOTAL_FUN.Top = T_APP.Top
                L_RATE.Top = T_APP.Top
                B_RATE.Top = T_APP.Top
        End Select
        ' The grid stretches down to the total box, minus the gap between T_APP and T_DISC. For
        ' example, a total top of 400, a grid top of 100 and a gap of 6 give a height of 294.
        DGV.Height = T_TOTAL_FUN.Top - DGV.Top - (T_DISC.Top - T_APP.Bottom)
    End Sub

    Sub Click_New()
        Call Enable(True)
        Call EnableCtrl(False, {M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_AUTO, M_CREDIT_GLACC, M_ATTACH, M_T})
        ' The detail rows in DT_TEMP are emptied before the controls are cleared, so no lines from
        ' the previous record remain.
        DT_TEMP.Rows.Clear()
        Call Clear()
        ' Prefix runs after Clear, so the prefix list is refilled after C_PREFIX has been cleared.
        Call Prefix()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(10) = -1
        C_TYPE.SelectedIndex = 0
        ' T_CUR is not in Clear's list, so this lookup uses the currency left over from the last
        ' record. Case 1 then overwrites it with the returned C_CUR.
        Call MyCurrency(1)
        Call MyDefaultAccount()
    End Sub

End Class
