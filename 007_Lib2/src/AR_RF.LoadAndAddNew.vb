' Partial form class for a customer refund. It sets up a two-table adapter, a master query whose
' columns pair by position with the Ctr controls, and lookup dialogs that create a customer,
' class, payment method or account and copy the new record back into the fields. Pagination loads
' a saved refund into DGV and DT_TEMP, then runs MyCurrency(3), Calculate_Master and MyStatus in
' that order. Load_Press fills the same grid and table with the credits a customer can take back.
' MyCurrency keeps P_DEC_AMT_FUN, P_DEC_AMT_FOR, P_DEC_RATE_FOR and the exchange-rate label in
' step with T_CUR and D_DATE, and those decimals go into every grid sum and child dialog.
' Click_Auto and Click_Credit_GLAcc read grid columns 5, 8 and 9 and write results back only when
' their dialog returns OK.
Imports CustomClass
Imports CustomClass.CustomModule
Imports CustomClass.BeginEnd
Imports CustomClass.Calendar
Imports SYSMAIN.CheckPeroid
Imports MT
Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Currency code and the two rate values of the refund; MyCurrency writes them and Ctr pairs
    ''' them with var_cur, dou_rate and dou_rate1.
    ''' </summary>
    Friend WithEvents T_CUR As New TextBox
    Friend WithEvents T_RATE1 As New TextBox
    Friend WithEvents T_RATE2 As New TextBox
    ''' <summary>
    ''' Result handed to the caller: Form_FormClosing copies it into DialogResult, so a closed form
    ''' reports Cancel unless DR is set to something else first.
    ''' </summary>
    Private DR As DialogResult = Windows.Forms.DialogResult.Cancel

    Sub New()
        InitializeComponent()

        Try

            Param = New List(Of Object)
            LoadSysType("AR_RF", New ComboBox() {C_TYPE}, "AR_RF")

            GridProperty("AP-RF", "AP-RF", DGV)

            ' Two select statements fill Ds, one per table, and both filter on the same @var_id
            ' parameter.
            Da = MySqlDataAdapter(New String() {"dorvolio_ar_rf_1", "dorvolio_ar_rf_2"}, "AR_RF", New String() {"var_id = @var_id", "var_id = @var_id"}, Ds)
            ' The second table of the adapter, dorvolio_ar_rf_2, keyed by var_id. It holds the
            ' per-invoice application rows edited through AR_RF_APP.
            DT_TEMP = Ds.Tables(1)
            ' Action 1 sets up the home currency: both amount decimals are made equal, both rates
            ' are set to 1 and the functional currency label is filled, all before any record is
            ' loaded.
            MyCurrency(1)

            TableName = "dorvolio_ar_rf T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_acc T3 ON T1.var_accid = T3.var_id LEFT JOIN dorvolio_mt_cla T5 ON T1.var_claid = T5.var_id"
            OrderBy = "T1.var_id"
            ' COALESCE gives each blank column a default the controls can take: '' for text, 0 for
            ' amounts and 1 for both rates, so a missing rate reads as 1 rather than 0; var_id and
            ' dat_date are read as stored.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_accid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T5.var_name, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), COALESCE(T1.var_pmtref, ''), T1.dat_date, COALESCE(T1.dou_amt, 0), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_funamt, 0)"

            ' Controls line up with the Field columns by position, 19 each: var_cur goes to T_CUR,
            ' dou_rate to T_RATE1, dou_rate1 to T_RATE2 and dou_funamt to T_TOTAL_FUN.T_1, so a
            ' new column needs its control at the same index.
            Ctr = New Control() {T_ID, C_TYPE, T_ACC, T_ACC_NAME, T_CUS, T_CUS_NAME, T_CLA, T_CLA_NAME, L_STATUS, T_REF, T_DESC,
                                               T_METH, T_PMT_REF, D_DATE, T_AMT.T_1, T_CUR, T_RATE1, T_RATE2, T_TOTAL_FUN.T_1}

        Catch ex As Exception
            ' A failure at any step shows the message and skips the remaining setup, so later
            ' fields such as Ctr can stay unset.
            Loading_Message(ERROR_HANDLE, CATCH_LOADING_FORM, ex.Message)
            Exit Sub
        End Try
    End Sub

    Sub MyAddNewCustomer()
        ' MyPermission returning True means the insert is refused, so no dialog opens.
        If MyPermission(CERTAIN_FROM, PERM_INSERT, "MT_CUS") Then Exit Sub
        Dim FRM As MT_CUS = New MT_CUS()
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' Puts MT_CUS into new-record mode before it is shown; the queued TAB is processed
            ' once the dialog is running and has focus.
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' Re-reads the customer the dialog just saved, by its T_ID, and only if it is
                ' active; an inactive or missing customer leaves the fields unchanged.
                Dim DT As DataTable = GetTable("dorvolio_mt_cus", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_pmttype, '') AS `var_pmttype`, COALESCE(var_cur, '') AS `var_cur`", Nothing, New Object() {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_CUS.Text = DT.Rows(0).Item("var_id")
                    T_CUS_NAME.Text = DT.Rows(0).Item("var_name")
                    T_METH.Text = DT.Rows(0).Item("var_pmttype")
                    T_CUR.Text = DT.Rows(0).Item("var_cur")
                    ' The customer may bring a different currency, so its current rate is loaded
                    ' and the amounts entered in the old currency are cleared.
                    MyCurrency(2)
                    T_AMT.T_1.Text = ""
                    T_TOTAL_FUN.T_1.Text = ""
                End If
            End If
        End With
    End Sub

    Sub MyAddNewClass()
        If MyPermission(CERTAIN_FROM, PERM_INSERT, "MT_CLA") Then Exit Sub
        Dim FRM As MT_CLA = New MT_CLA
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The new class is read from the first cell of the dialog grid's current row,
                ' which needs CurrentCell to be set when the dialog closes with Yes.
                Dim ROW As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, New Object() {"var_id", "=", ROW.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_CLA.Text = DT.Rows(0).Item(0)
                    T_CLA_NAME.Text = DT.Rows(0).Item(1)
                End If
            End If
        End With
    End Sub

    Sub MyAddNewMethod()
        If MyPermission(CERTAIN_FROM, PERM_INSERT, "MT_PMT_METH") Then Exit Sub
        Dim FRM As MT_PMT_METH = New MT_PMT_METH
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim ROW As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_pmt_meth", "var_id", Nothing, New Object() {"var_id", "=", ROW.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                ' Only the method id is copied, and a method that is inactive is ignored.
                If DT.Rows.Count > 0 Then T_METH.Text = DT.Rows(0).Item(0)
            End If
        End With
    End Sub

    Sub MyAddNewAccount(ByVal T As TextBox)
        If MyPermission(CERTAIN_FROM, PERM_INSERT, "MT_ACC") Then Exit Sub
        Dim FRM As MT_ACC = New MT_ACC
        With FRM
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim ROW As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", Nothing, New Object() {"var_id", "=", ROW.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    ' Only T_ACC is handled; any other textbox passed in receives nothing,
                    ' although the account is still created.
                    If T Is T_ACC Then
                        T_ACC.Text = DT.Rows(0).Item(0)
                        T_ACC_NAME.Text = DT.Rows(0).Item(1)
                    End If
                End If
            End If
        End With
    End Sub

    Sub MyCurrency(ByVal P_ACTION As Integer)
        ' Rate row for T_CUR on D_DATE, with the date sent as yyyy-MM-dd and "AP" as the second
        ' parameter. An empty result changes nothing, including B_RATE.
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If DS.Tables(0).Rows.Count > 0 Then
            With DS.Tables(0).Rows(0)
                Select Case P_ACTION
                    ' Home currency: foreign and functional decimals are made equal and both rates
                    ' are reset to 1, so amounts and their functional totals match one-to-one.
                    Case 1
                        P_DEC_AMT_FUN = .Item("C_DEC_AMT")
                        P_DEC_AMT_FOR = P_DEC_AMT_FUN
                        T_CUR.Text = .Item("C_CUR")
                        T_RATE1.Text = 1
                        T_RATE2.Text = 1
                        L_RATE.Text = "Exchange Rate : 1 " & .Item("C_CUR") & " = 1 " & .Item("C_CUR")
                        T_TOTAL_FUN.T_2.Text = .Item("C_CUR")
                    Case Else
                        ' Action 2, after a new currency is chosen, takes the procedure's rates;
                        ' any other action, such as 3 from Pagination, keeps the rates already in
                        ' the textboxes and refreshes only the decimals and labels.
                        If P_ACTION = 2 Then
                            T_RATE1.Text = .Item("C_RATE")
                            T_RATE2.Text = .Item("C_VALUE")
                        End If
                        P_DEC_AMT_FOR = .Item("C_DEC_AMT")
                        P_DEC_RATE_FOR = .Item("C_DEC_RATE")
                        ' The label direction follows C_TYPE: with home HOME, foreign FOR and
                        ' T_RATE2 at 4000, Home To Foreign reads 1 HOME = 4000 FOR, and otherwise
                        ' it reads 1 FOR = 4000 HOME.
                        If .Item("C_TYPE") = "Home To Foreign" Then
                            L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                        Else
                            L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                        End If
                        ' The document-currency labels of the applied, amount and total boxes
                        ' follow T_CUR, while T_TOTAL_FUN.T_2 keeps the currency set by action 1.
                        T_APP.T_2.Text = T_CUR.Text.Trim
                        T_AMT.T_2.Text = T_CUR.Text.Trim
                        T_TOTAL.T_2.Text = T_CUR.Text.Trim
                End Select
                ' The rate button is disabled when the returned row has C_DEF set.
                B_RATE.Enabled = Not .Item("C_DEF")
            End With
        End If
    End Sub

    Sub MyStatus()
        ' Everything is disabled first, so any status other than OPEN or POSTED leaves all these
        ' menu items off; ToUpper makes the match case-insensitive.
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_ACTION_1, M_ATTACH)
                ' Tag carries the action key separately from the caption shown.
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                ' A posted refund can no longer be saved or deleted, and M_ACTION_2 and M_VIEW are
                ' enabled only in this case.
                EnableCtrl(True, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub

    Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' Both are cleared even when Num does not exist, so an unknown number leaves an empty grid
        ' and the rest of the form as it was.
        DT_TEMP.Rows.Clear()
        DGV.Rows.Clear()

        If Exist("dorvolio_ar_rf", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) Then
            ' Table 0: the credits of the refund in the grid's columns; table 1: its GL lines.
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_RF", "P1", Num, "P2", Type, "P3", 1)
            DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid1)
            DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid2)

            ' Column 2 holds the document date, which Click_Credit_GLAcc later reads with CDate.
            DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
            M_SAVE.Tag = "SAVE"

            Enable(True)
            ' MyCurrency(3) keeps the stored rates and sets P_DEC_AMT_FOR, P_DEC_RATE_FOR and the
            ' labels for the loaded currency before Calculate_Master and MyStatus run.
            MyCurrency(3)
            Calculate_Master()
            MyStatus()

            ' Attachments are looked up under AR_RF\ plus the refund id, with the current status
            ' passed along.
            MyAttachFile("AR_RF\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

    ''' <summary>
    ''' The credits of customer P1 that refund P2 can take back, in the grid, and the GL lines
    ''' already applied in DT_TEMP. With no type selected the grid is only cleared.
    ''' </summary>
    Sub Load_Press(ByVal P1 As String, ByVal P2 As String)
        Try
            ' Cleared before the type check, so with no type selected the old rows are gone and
            ' M_AUTO and M_CREDIT_GLACC keep their previous state.
            DT_TEMP.Rows.Clear()
            DGV.Rows.Clear()
            If C_TYPE.SelectedIndex <> -1 Then
                ' P4 passes P_DEC_AMT_FOR, so MyCurrency must already have run for the current
                ' currency.
                Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_RF_PRESS", "P1", P1, "P2", P2, "P3", C_TYPE.Text.Trim, "P4", P_DEC_AMT_FOR, "P5", 1)
                DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid1Press)
                DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid2Press)

                DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"

                ' Auto pay and credit to GL account only make sense with documents loaded.
                If DGV.RowCount > 0 Then
                    ' Focus goes to column 9 of the first row, the amount refunded now, ready for
                    ' entry.
                    DGV.CurrentCell = DGV.Rows(0).Cells(9)
                    EnableCtrl(True, M_AUTO, M_CREDIT_GLACC)
                Else
                    EnableCtrl(False, M_AUTO, M_CREDIT_GLACC)
                End If
            End If
        Catch ex As Exception
            Loading_Message(ERROR_HANDLE, CATCH_LOADING_FORM, ex.Message)
            Exit Sub
        End Try
    End Sub

    Sub Click_Auto()
        ' Commits a pending cell edit so the sums below see it.
        DGV.EndEdit()
        ' What the credits still have to refund (5 the balance, 8 applied to accounts) and what is
        ' refunded now (9).
        Dim Rows As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).ToList
        ' Sum of balance minus applied over every real row: balances of 100 and 50, with 20
        ' applied on the first, give T1 = 80 + 50 = 130.
        Dim T1 As Double = ToDouble(Rows.Sum(Function(R) ToDouble(R.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR)), P_DEC_AMT_FOR)
        ' AUTOPAY gets the open total, the amounts already entered in column 9 and the decimal
        ' places; with column 9 at 30 and 0 it receives 130 and 30.
        Dim FRM As New AUTOPAY(T1, ToDouble(Rows.Sum(Function(R) ToDouble(R.Cells(9).Value, P_DEC_AMT_FOR)), P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        If FRM.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The dialog's Balance() goes to Calculate_AutoPay, and Calculate_Master then runs on
            ' the updated grid.
            Calculate_AutoPay(FRM.Balance())
            Calculate_Master()
        End If
    End Sub

    Sub Click_Credit_GLAcc()
        ' The customer must exist before lines can be applied to GL accounts; otherwise nothing
        ' opens.
        If Exist("dorvolio_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim}, New String() {"customer", T_CUS.Text.Trim}, False) Then
            DGV.EndEdit()
            If Not IsNothing(DGV.CurrentCell) Then
                With DGV
                    Dim ROW As DataGridViewRow
                    ROW = .Rows(.CurrentCell.RowIndex)
                    Dim FRM As AR_RF_APP = New AR_RF_APP()
                    With FRM
                        ' AR_RF_APP receives Params in this order: customer, refund id, document
                        ' id, foreign and functional amount decimals, rate decimals, then T_RATE1
                        ' unrounded.
                        .Params.Add(T_CUS.Text.Trim)
                        .Params.Add(T_ID.Text.Trim)
                        .Params.Add(ROW.Cells(0).Value)
                        .Params.Add(P_DEC_AMT_FOR)
                        .Params.Add(P_DEC_AMT_FUN)
                        .Params.Add(P_DEC_RATE_FOR)
                        .Params.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
                        ' The dialog works on a copy, so cancelling leaves DT_TEMP untouched.
                        .DT_TEMP = DT_TEMP.Copy
                        .L_2.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                        .L_3.Text = ROW.Cells(0).Value
                        .L_4.Text = CDate(ROW.Cells(2).Value).ToString("dd-MMM-yyyy")
                        .L_6.Text = ToDoubleFormat(ROW.Cells(3).Value, P_DEC_AMT_FOR)
                        .L_7.Text = ToDoubleFormat(ROW.Cells(5).Value, P_DEC_AMT_FOR)
                        .L_8.Text = ToDoubleFormat(ROW.Cells(8).Value, P_DEC_AMT_FOR)
                        ' L_11 is column 6 plus the amount refunded now in column 9.
                        .L_11.Text = ToDoubleFormat(ToDouble(ROW.Cells(6).Value, P_DEC_AMT_FOR) + ToDouble(ROW.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                        .L_1.Text = T_ID.Text.Trim
                        .L_5.Text = T_CLA.Text.Trim
                        .L_10.Text = ToDoubleFormat(ROW.Cells(9).Value, P_DEC_AMT_FOR)
                        .L_CUR1.Text = T_CUR.Text.Trim
                        .L_CUR2.Text = T_CUR.Text.Trim
                        .L_CUR3.Text = T_CUR.Text.Trim
                        .L_CUR5.Text = T_CUR.Text.Trim
                        .L_CUR6.Text = T_CUR.Text.Trim

                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Changed = False
                            ' Column 8, the amount applied to accounts, takes the total the dialog
                            ' ends with.
                            ROW.Cells(8).Value = ToDouble(.L_8.Text, P_DEC_AMT_FOR)
                            Dim LIST = DT_TEMP.Rows.Cast(Of DataRow).Where(Function(FIND As DataRow) FIND.Item("var_refid") = ROW.Cells(0).Value).ToList
                            ' This document's lines are deleted: rows already saved stay in the
                            ' table as Deleted for the adapter, and rows added since the last save
                            ' drop out.
                            LIST.ForEach(Sub(REMOVE As DataRow) REMOVE.Delete())
                            ' Every row from the dialog's copy is imported back with its values
                            ' and RowState.
                            .DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(COPY As DataRow)
                                                                              DT_TEMP.ImportRow(COPY)
                                                                          End Sub)
                        End If
                    End With
                End With
            End If
        End If
    End Sub

    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        ' When the form is opened without ShowDialog, its fields start disabled, and Pagination
        ' enables them when a record loads.
        If Not Modal Then Enable(False)
    End Sub

    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DialogResult = DR
    End Sub

End Class
