' Runs an accounts-payable refund form whose record covers a vendor, an account, a class, a
' currency and a grid of credit lines. The constructor binds a two-table adapter, builds the
' joined query, and pairs its columns with the Ctr controls. Pagination loads a saved record and
' Load_Press loads fresh credit lines for the chosen type; both feed the grid. MyCurrency then
' sets decimals, rates and labels. Click_Auto and Click_Credit_GLAcc spread refund amounts over
' the grid lines, and DT_TEMP holds the per-line application rows they edit.
Imports System.Data
Imports System.Data.DataTableExtensions
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class AP_RF
    Inherits Form

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Param = New List(Of Object)
            LoadSysType("AP_RF", {C_TYPE}, {"AP_RF"})
            GridProperty("AP-RF", "AP-RF", DGV)
            ' Both tables are filtered by the same var_id parameter and filled into Ds, so the
            ' master row and its detail rows load together.
            Da = CustomModule.MySqlDataAdapter({"dorvolio_ap_rf_1", "dorvolio_ap_rf_2"}, "AP_RF", {"var_id = @var_id", "var_id = @var_id"}, Ds)
            ' DT_TEMP is the second (detail) table of Ds; the grid loaders clear it and
            ' Click_Credit_GLAcc replaces rows in it, so it must stay this same object.
            DT_TEMP = Ds.Tables(1)
            ' Action 1 puts the returned currency in T_CUR, sets both rates to 1 and matches the
            ' functional decimals to the foreign ones. T_CUR exists already because field
            ' initialisers run before this body.
            MyCurrency(1)
            TableName = "dorvolio_ap_rf T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id" & _
                " LEFT JOIN dorvolio_mt_acc T3 ON T1.var_accid = T3.var_id" & _
                " LEFT JOIN dorvolio_mt_cla T5 ON T1.var_claid = T5.var_id"

            OrderBy = "T1.var_id"
            ' The 19 selected columns line up by position with the 19 controls in Ctr (id to T_ID
            ' … functional amount to T_TOTAL_FUN.T_1), so add or remove entries in both lists at
            ' the same index.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_accid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_venid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T5.var_name, ''), " & _
                "COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), " & _
                "COALESCE(T1.var_pmtref, ''), T1.dat_date, COALESCE(T1.dou_amt, 0), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_funamt, 0)"

            Ctr = New Control() {T_ID, C_TYPE, T_ACC, T_ACC_NAME, T_CUS, T_CUS_NAME, T_CLA, T_CLA_NAME, L_STATUS,
                                 T_REF, T_DESC, T_METH, T_PMT_REF, D_DATE, T_AMT.T_1, T_CUR, T_RATE1, T_RATE2, T_TOTAL_FUN.T_1}
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.MSG_System, {ex.Message})
        End Try
    End Sub
#Region "Click"
    Sub MyAddNewVendor()
        ' A True result ends the routine before any dialog is created.
        If MyPermission(FrmRep.FRM_MT, Permission.Add, "MT_VEN") Then
            Exit Sub
        End If
        Dim frm As New MT.MT_VEN
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' Puts the master-data dialog into new-entry mode before it is shown.
            .M_NEW.PerformClick()
            ' The TAB keystroke is queued before ShowDialog, so it takes effect once the modal
            ' dialog is running.
            SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' Reads back the saved vendor by the id left in the dialog's T_ID, and only if the
                ' vendor is not flagged inactive.
                Dim DT As DataTable = GetTable("dorvolio_mt_ven",
                                               "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_pmttype, '') AS `var_pmttype`, COALESCE(var_cur, '') AS `var_cur`",
                                               Nothing, {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_CUS.Text = DT(0)("var_id")
                    T_CUS_NAME.Text = DT(0)("var_name")
                    T_METH.Text = DT(0)("var_pmttype")
                    T_CUR.Text = DT(0)("var_cur")
                    ' The vendor's currency may differ, so rates are reloaded (action 2), and
                    ' amounts typed under the old currency are cleared.
                    MyCurrency(2)
                    T_AMT.T_1.Text = ""
                    T_TOTAL_FUN.T_1.Text = ""
                End If
            End If
        End With
    End Sub
    Sub MyAddNewClass()
        If MyPermission(FrmRep.FRM_MT, Permission.Add, "MT_CLA") Then
            Exit Sub
        End If
        Dim frm As New MT.MT_CLA
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The new id is read from the first cell of the dialog grid's current row, so this
                ' needs a current cell there.
                Dim R As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", R.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_CLA.Text = DT(0)(0)
                    T_CLA_NAME.Text = DT(0)(1)
                End If
            End If
        End With
    End Sub
    Sub MyAddNewMethod()
        If MyPermission(FrmRep.FRM_MT, Permission.Add, "MT_PMT_METH") Then
            Exit Sub
        End If
        Dim frm As New MT.MT_PMT_METH
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim R As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' Only the id is selected, and it is written into T_METH as the payment method.
                Dim DT As DataTable = GetTable("dorvolio_mt_pmt_meth", "var_id", Nothing, {"var_id", "=", R.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_METH.Text = DT(0)(0)
                End If
            End If
        End With
    End Sub
    Sub MyAddNewAccount(ByVal T As TextBox)
        If MyPermission(FrmRep.FRM_MT, Permission.Add, "MT_ACC") Then
            Exit Sub
        End If
        Dim frm As New MT.MT_ACC
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim R As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", R.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    ' Only T_ACC gets the new account; for any other text box the lookup result is
                    ' discarded.
                    If T Is T_ACC Then
                        T_ACC.Text = DT(0)(0)
                        T_ACC_NAME.Text = DT(0)(1)
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region "Sub-Function"
    ''' <summary>
    ''' P_ACTION: 1 resets everything to the procedure's currency at rate 1, 2 loads that currency's
    ''' rates into the fields, and any other value (3) keeps the rates already in the fields and
    ''' only refreshes decimals and labels. If the procedure returns no row, nothing changes.
    ''' </summary>
    Sub MyCurrency(ByVal P_ACTION As Integer)
        ' The lookup uses the current currency, the "AP" module and the document date, so changing
        ' D_DATE can change the rate returned.
        Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If ds.Tables(0).Rows.Count > 0 Then
            Dim DW As DataRow = ds.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1
                    P_DEC_AMT_FUN = DW("C_DEC_AMT")
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = DW("C_CUR")
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & DW("C_CUR") & " = 1 " & DW("C_CUR")
                    T_TOTAL_FUN.T_2.Text = DW("C_CUR")
                Case Else
                    If P_ACTION = 2 Then
                        T_RATE1.Text = DW("C_RATE")
                        T_RATE2.Text = DW("C_VALUE")
                    End If
                    P_DEC_AMT_FOR = DW("C_DEC_AMT")
                    P_DEC_RATE_FOR = DW("C_DEC_RATE")
                    ' The label's direction follows C_TYPE. For example, with functional currency
                    ' USD, T_RATE2 4.2 and T_CUR MYR, "Home To Foreign" shows "1 USD = 4.2 MYR",
                    ' and the other type shows "1 MYR = 4.2 USD".
                    If DW("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                    End If
                    T_APP.T_2.Text = T_CUR.Text.Trim
                    T_AMT.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim
            End Select
            ' The rate button is usable only when the returned row is not the default currency.
            B_RATE.Enabled = Not DW("C_DEF")
        End If
    End Sub
    Sub MyStatus()
        ' Disables every menu first, so any status other than OPEN or POSTED leaves them all off.
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_ACTION_1, M_ATTACH)
                M_ACTION_1.Text = "Post"
                ' The Tag, not the caption, tells the action handler whether to post or repost.
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                EnableCtrl(True, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    Sub Pagination(ByVal Num As String, ByVal Type As String)
        DT_TEMP.Rows.Clear()
        DGV.Rows.Clear()
        ' A number with no saved record leaves the grid and DT_TEMP empty and the form state
        ' untouched.
        If Exist("dorvolio_ap_rf", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Dim ds As DataSet
            ' P2 carries the navigation type; the first result table fills the form and the second
            ' fills the grid.
            ds = GetProcedure("DORVOLIO_PRO_LOAD_RF", "P1", Num, "P2", Type, "P3", 0)
            ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid1)
            ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid2)

            With DGV
                .Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
            End With
            M_SAVE.Tag = "SAVE"
            Enable(True)
            ' Action 3 keeps the rates the loaded record brought in rather than overwriting them
            ' with current ones.
            MyCurrency(3)
            Calculate_Master()
            MyStatus()
            ' Attachments are kept per record under "AP_RF\" plus the id, and the status is passed
            ' along with them.
            MyAttachFile("AP_RF\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub
    Sub Load_Press(ByVal P1 As String, ByVal P2 As String)
        Try
            DT_TEMP.Rows.Clear()
            DGV.Rows.Clear()
            ' Also blanks any editing text box still hosted inside the grid, so stale typed text
            ' is not carried into the new rows.
            DGV.Controls.Cast(Of Control).Where(Function(T) T.Name.StartsWith("textbox")).ToList.ForEach(Sub(T)
                                                                                                             T.Text = ""
                                                                                                         End Sub)
            ' Without a selected type nothing is queried, and the grid stays empty after the
            ' clears above.
            If C_TYPE.SelectedIndex <> -1 Then
                Dim ds As DataSet
                ds = GetProcedure("DORVOLIO_PRO_LOAD_RF_PRESS", "P1", P1, "P2", P2, "P3", C_TYPE.Text.Trim, "P4", P_DEC_AMT_FOR, "P5", 0)
                ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid1Press)
                ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddGrid2Press)

                With DGV
                    .Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
                End With
                If DGV.RowCount > 0 Then
                    ' Cell 9 is the refund-now column, so the user can type straight into the
                    ' first line.
                    DGV.CurrentCell = DGV.Rows(0).Cells(9)
                    EnableCtrl(True, M_AUTO, M_CREDIT_GLACC)
                Else
                    EnableCtrl(False, M_AUTO, M_CREDIT_GLACC)
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_Error, MSG_KEY.MSG_System, {ex.Message})
        End Try
    End Sub
    Sub Click_Auto()
        ' Commits an edit in progress so the sums below include the value just typed.
        DGV.EndEdit()
        ' What the credits still have to refund (5 the balance, 8 applied to accounts) and what is
        ' refunded now (9): balances 100 and 50 with 20 applied give 130 that can be placed.
        Dim Rows As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).ToList
        Dim T1 As Double = ToDouble(Rows.Sum(Function(R) ToDouble(R.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR)), P_DEC_AMT_FOR)
        ' The dialog gets the amount still refundable, the amount already entered and the decimal
        ' count; only on OK is its Balance spread over the lines and the totals recomputed.
        Dim AUTO As New Lib2.AUTOPAY(T1, ToDouble(Rows.Sum(Function(R) ToDouble(R.Cells(9).Value, P_DEC_AMT_FOR)), P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        If AUTO.ShowDialog = Windows.Forms.DialogResult.OK Then
            Calculate_AutoPay(AUTO.Balance)
            Calculate_Master()
        End If
    End Sub
    Sub Click_Credit_GLAcc()
        ' Runs only for an existing vendor; the extra pair names the vendor in Exist's message.
        If Exist("dorvolio_mt_ven", "var_id", {"var_id", "=", T_CUS.Text.Trim}, {"vendor", T_CUS.Text.Trim}, False) Then
            DGV.EndEdit()
            If Not IsNothing(DGV.CurrentCell) Then
                Dim RR As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                With New AP_RF_APP
                    .Params.Add(T_CUS.Text.Trim)
                    .Params.Add(T_ID.Text.Trim)
                    ' Params order is vendor, refund id, credit line id, foreign, functional and
                    ' rate decimals, then the unrounded first rate.
                    .Params.Add(RR.Cells(0).Value)
                    .Params.Add(P_DEC_AMT_FOR)
                    .Params.Add(P_DEC_AMT_FUN)
                    .Params.Add(P_DEC_RATE_FOR)
                    .Params.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
                    ' The dialog edits a copy, so cancelling leaves DT_TEMP unchanged.
                    .DT_TEMP = DT_TEMP.Copy
                    .L_2.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                    .L_3.Text = RR.Cells(0).Value
                    .L_4.Text = CDate(RR.Cells(2).Value).ToString("dd-MMM-yyyy")

                    .L_6.Text = ToDoubleFormat(RR.Cells(3).Value, P_DEC_AMT_FOR)
                    .L_7.Text = ToDoubleFormat(RR.Cells(5).Value, P_DEC_AMT_FOR)
                    .L_8.Text = ToDoubleFormat(RR.Cells(8).Value, P_DEC_AMT_FOR)
                    ' Shows the line's column 6 plus what is being refunded now (column 9).
                    .L_11.Text = ToDoubleFormat(ToDouble(RR.Cells(6).Value, P_DEC_AMT_FOR) + ToDouble(RR.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

                    .L_1.Text = T_ID.Text.Trim
                    .L_5.Text = T_CLA.Text.Trim

                    .L_10.Text = ToDoubleFormat(RR.Cells(9).Value, P_DEC_AMT_FOR)

                    .L_CUR1.Text = T_CUR.Text.Trim
                    .L_CUR2.Text = T_CUR.Text.Trim
                    .L_CUR3.Text = T_CUR.Text.Trim
                    .L_CUR5.Text = T_CUR.Text.Trim
                    .L_CUR6.Text = T_CUR.Text.Trim
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Changed = False
                        ' Column 8 takes the applied total the dialog ends with, so the balances
                        ' Click_Auto computes reflect it.
                        RR.Cells(8).Value = ToDouble(.L_8.Text, P_DEC_AMT_FOR)
                        ' Detail rows are matched to the grid line by their second column against
                        ' the line id in cell 0.
                        Dim DW As List(Of DataRow) = DT_TEMP.Rows.Cast(Of DataRow).Where(Function(R) R(1) = RR.Cells(0).Value).ToList()
                        DW.ForEach(Sub(R)
                                       DT_TEMP.Rows.Remove(R)
                                   End Sub)
                        ' After this line's rows are removed, every row in the dialog's table is
                        ' appended to DT_TEMP.
                        .DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R)
                                                                          DT_TEMP.Rows.Add(R.ItemArray)
                                                                      End Sub)
                    End If
                End With
            End If
        End If
    End Sub
#End Region

#Region "Event"
    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        ' A non-modal form opens with its input disabled until a record is loaded or started.
        If Not Modal Then
            Enable(False)
        End If
    End Sub
    ''' <summary>
    ''' Stays Cancel unless changed elsewhere, and it becomes the result any caller of ShowDialog
    ''' receives.
    ''' </summary>
    Private DR As DialogResult = Windows.Forms.DialogResult.Cancel

    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Assigning here overrides whatever DialogResult the closing path set.
        Me.DialogResult = DR
    End Sub
    ''' <summary>
    ''' Created at field initialisation, so MyCurrency can read and write these fields from the
    ''' first line of the constructor.
    ''' </summary>
    Public T_CUR As New TextBox
    Public T_RATE1 As New TextBox
    Public T_RATE2 As New TextBox

#End Region
End Class
