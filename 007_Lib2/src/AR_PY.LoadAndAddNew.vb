' Sets up an entry form whose header references a customer, account, class and employee, and
' supplies the helpers that fill those references and the currency display. The constructor
' prepares two detail tables and loads home-currency defaults through MyCurrency(1). It also
' declares the joined query and the Ctr control list that a record load fills column by column.
' Each MyAddNew routine opens a master-data form in new mode and, after a Yes result, re-reads the
' saved row, using it only when it is active. MyCurrency reads rates and decimal places from a
' stored procedure, while Enable and Clear reset the header between records.
#Region "Imports"
Imports CustomClass.CustomModule
Imports Subitem = System.Windows.Forms.DataGridViewRow
Imports IE
#End Region
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

#Region "Shared Variables"
    ''' <summary>
    ''' Created in code rather than placed by the designer, these boxes hold the currency code and
    ''' two rates as text, so Ctr can load them and MyCurrency can read and write them.
    ''' </summary>
    Dim T_CUR As New TextBox, T_RATE1 As New TextBox, T_RATE2 As New TextBox
#End Region
#Region "Form Load"
    Sub New()
        InitializeComponent()
        BTN_GRID = DGV.att_Button
        Enable(False)
        B_PAID.Enabled = False 'because has 2 version of GRID , this flag for Hide Button in GRID (first grid only)
        LoadSysType("AR_PY", {C_TYPE}, {"AR_PY_TT"})
        ' Both tables are filled by the same var_id parameter, and the second one, Ds.Tables(1),
        ' is kept as DT_TEMP.
        Da = MySqlDataAdapter({"dorvolio_ar_py_det", "dorvolio_ar_py_app"}, "AR_PY_PI", {"var_id = @var_id", "var_id = @var_id"}, Ds)
        DT_TEMP = Ds.Tables(1)
        Prefix()
        ' Runs before any record is loaded, so the form starts in the home currency with both
        ' rates at 1.
        MyCurrency(1)
        TableName = "dorvolio_ar_py T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id LEFT JOIN dorvolio_mt_acc T4 ON T1.var_accid = T4.var_id LEFT JOIN dorvolio_mt_emp T5 ON T1.var_empid = T5.var_id"
        OrderBy = "T1.var_id"
        Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_accid, ''), COALESCE(T4.var_name, ''), COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_prefix, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), COALESCE(T1.var_pmtref, ''), T1.dat_date, COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.var_cur, ''), COALESCE(T1.var_empid, ''), COALESCE(T5.var_name, '')"
        ' Ctr must match Field in count and order, because the 21 columns map to the 21 controls
        ' by position. For example, dou_rate goes to T_RATE1 and dou_rate1 to T_RATE2, so a new
        ' column needs its control at the same index.
        Ctr = {T_ID, C_TYPE, T_ACC, T_ACC_NAME, T_CUS, T_CUS_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_PMT, C_PREFIX, T_REF, T_REM, T_METH, T_PMT_REF, D_DATE, T_RATE1, T_RATE2, T_CUR, T_EMP, T_EMP_NAME}
        Cond = Nothing
    End Sub
#End Region
#Region "Add New"
    Sub MyAddNewEmployee()
        ' MyPermission returning True means the add is refused, so no form opens.
        If MyPermission(FrmRep.MT, Permission.Add, "MT_EMP") = True Then Exit Sub
        Dim FR As New MT.MT_EMP
        With FR
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' The Tab key is queued before ShowDialog, so it reaches the dialog once it is shown.
            .M_NEW.PerformClick() : SendKeys.Send("{TAB}")
            .K_SO.Checked = True
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The new id is read from the dialog's T_ID box, and an inactive record returns no
                ' row, leaving the fields unchanged.
                Dim DT As DataTable = GetTable("dorvolio_mt_emp T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", , {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    T_EMP.Text = DT(0)(0)
                    T_EMP_NAME.Text = DT(0)(1)
                End If
            End If
        End With
    End Sub
    Sub MyAddNewCustomer()
        If MyPermission(FrmRep.MT, Permission.Add, "MT_CUS") = True Then Exit Sub
        Dim FR As New MT.MT_CUS
        With FR
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick() : SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim DT As DataTable = GetTable("dorvolio_mt_cus", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_pmttype, '') AS `var_pmttype`, COALESCE(var_cur, '') AS `var_cur`", , {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    T_CUS.Text = DT(0)("var_id")
                    T_CUS_NAME.Text = DT(0)("var_name")
                    T_METH.Text = DT(0)("var_pmttype")
                    T_CUR.Text = DT(0)("var_cur")
                    ' Action 2 pulls this customer's currency rates, and Load_Press and
                    ' Calculate_Master then refresh the document for the customer and the current
                    ' T_ID.
                    MyCurrency(2)
                    Load_Press(DT(0)("var_id"), T_ID.Text.Trim)
                    Calculate_Master()
                End If
            End If
        End With
    End Sub
    Sub MyAddNewClass(ByVal rr As Subitem)
        If MyPermission(FrmRep.MT, Permission.Add, "MT_CLA") = True Then Exit Sub
        Dim FR As New MT.MT_CLA
        With FR
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The saved record is read from the first cell of the dialog grid's current row,
                ' so the dialog must leave its cursor on that row.
                Dim RW As Subitem = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", , {"var_id", "=", RW.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    ' With no grid row passed, the header fields are filled; otherwise only the
                    ' row's Class Id cell is set.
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
    Sub MyAddNewMethod()
        If MyPermission(FrmRep.MT, Permission.Add, "MT_PMT_METH") = True Then Exit Sub
        Dim FR As New MT.MT_PMT_METH
        With FR
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim RW As Subitem = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_pmt_meth", "var_id", , {"var_id", "=", RW.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    T_METH.Text = DT(0)(0)
                End If
            End If
        End With
    End Sub
    Sub MyAddNewAccount(ByVal rr As Subitem)
        If MyPermission(FrmRep.MT, Permission.Add, "MT_ACC") = True Then Exit Sub
        Dim FR As New MT.MT_ACC
        With FR
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim RW As Subitem = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", , {"var_id", "=", RW.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    If IsNothing(rr) Then
                        T_ACC.Text = DT(0)(0)
                        T_ACC_NAME.Text = DT(0)(1)
                    Else
                        rr.Cells("Account Id").Value = DT(0)(0)
                        rr.Cells("Account Name").Value = DT(0)(1)
                        ' The first grid row takes its class from the header, while later rows
                        ' copy the class of the row above the grid's current cell.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim RW_PREV As Subitem = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("Class Id").Value = RW_PREV.Cells("Class Id").Value
                        End If
                    End If
                End If
            End If
        End With
    End Sub
#End Region

    Sub MyCurrency(ByVal P_ACTION As Integer)
        ' Passes the currency code, "AR" and the document date as yyyy-MM-dd. When no row comes
        ' back, nothing on the form changes.
        Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AR", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If Ds.Tables(0).Rows.Count > 0 Then
            Dim DT As DataRow = Ds.Tables(0).Rows(0)
            Select Case P_ACTION
                ' Action 1 adopts the returned currency as home: equal decimals, rates of 1 and 1,
                ' and the code kept in T_TOTAL_FUN.T_2.Tag for later labels.
                Case 1
                    P_DEC_AMT_FUN = DT("C_DEC_AMT")
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = DT("C_CUR") : T_RATE1.Text = 1 : T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & DT("C_CUR") & " = 1 " & DT("C_CUR")
                    T_TOTAL_FUN.T_2.Tag = DT("C_CUR")
                Case Else
                    ' Only action 2 replaces the rates. Any other action keeps T_RATE1 and T_RATE2
                    ' as they are and only refreshes decimals, the label and the suffixes.
                    If P_ACTION = 2 Then
                        T_RATE1.Text = DT("C_RATE")
                        T_RATE2.Text = DT("C_VALUE")
                    End If
                    P_DEC_AMT_FOR = DT("C_DEC_AMT") : P_DEC_RATE_FOR = DT("C_DEC_RATE")
                    ' Example: with home tag X, currency Y and T_RATE2 15, Home To Foreign gives
                    ' "Exchange Rate : 1 X = 15 Y", and any other type gives "1 Y = 15 X".
                    If DT("C_TYPE") = "Home To Foreign" Then L_RATE.Text = "Exchange Rate : 1 " & NullOK(T_TOTAL_FUN.T_2.Tag) & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim Else L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & NullOK(T_TOTAL_FUN.T_2.Tag)
                    ' Every amount box shows the document currency code as its suffix.
                    T_APP.T_2.Text = T_CUR.Text.Trim : T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_CASH.T_2.Text = T_CUR.Text.Trim : T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim : T_TOTAL_FUN.T_2.Text = T_CUR.Text.Trim
            End Select
            ' The rate button is usable only when the procedure returns C_DEF as false.
            B_RATE.Enabled = Not DT("C_DEF")
        End If
    End Sub
    Sub Enable(ByVal Enable As Boolean)
        ' Header inputs and lookup buttons are switched together with the menu commands. The
        ' constructor passes False, so nothing is editable until a record is started.
        EnableCtrl(Enable, B_CLA, B_ACC, B_CUS, B_METH, C_PREFIX, T_METH, C_TYPE, D_DATE, T_REF, T_CLA, T_REM, T_ACC, T_CUS, T_PMT_REF, T_EMP, B_EMP)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_AUTO, M_CREDIT_GLACC, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_T)
    End Sub

    Sub Clear()
        ' Clears the header fields, both parts of every amount box, and the grid in one call.
        ClearCtrl({D_DATE, C_PREFIX, L_STATUS, L_PMT, T_METH, T_CLA, T_CLA_NAME, T_ACC, T_CUS, T_CUS_NAME, T_PMT_REF, T_ACC_NAME, T_REF, T_REM, T_DISC.T_1, T_CASH.T_1, T_APP.T_1, T_TOTAL_FUN.T_1, T_TOTAL_FUN.T_2, T_PAID.T_1, T_BAL.T_1, T_DISC.T_2, T_CASH.T_2, T_APP.T_2, T_PAID.T_2, T_BAL.T_2, DGV, T_EMP, T_EMP_NAME}, True)
    End Sub

End Class
