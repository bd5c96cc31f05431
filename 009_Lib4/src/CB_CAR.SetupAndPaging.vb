' Sets up and drives a record form for the dorvolio_cb_car table. The constructor fills the type
' list, loads home-currency defaults, and builds the joined query plus the control array that
' paging writes each selected column into. The four navigation buttons move through records
' ordered by ID. Pagination then re-enables the form, refreshes decimals for the record's
' currency, formats the amounts and sets the menu items by status. The MyAddNew methods open a
' master-data form in new mode and, when it returns Yes, copy the saved active record back into
' this form's fields.
Imports CustomClass.CustomModule
Imports Lib1.Lib1
Imports MT.MT

Partial Public Class CB_CAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These boxes hold the document currency and the two exchange rates. They are created here
    ''' rather than placed by the designer, and are filled by MyCurrency and by paging from dou_rate
    ''' and dou_rate1; T_RATE2 is the rate shown in L_RATE.
    ''' </summary>
    Public T_CUR As New TextBox
    Public T_RATE1 As New TextBox
    Public T_RATE2 As New TextBox

    ''' <summary>
    ''' Handed to DialogResult on closing, so the form reports Cancel unless this is changed
    ''' elsewhere. The AddNew methods and MyCurrency declare locals named DR that hide it.
    ''' </summary>
    Private DR As DialogResult = DialogResult.Cancel

    Public Sub New()
        InitializeComponent()

        Dim ComboBoxLst() As ComboBox
        Dim ComboBoxKey() As String

        Try
            Param = New List(Of Object)()
            ComboBoxLst = {C_TYPE}
            ComboBoxKey = {"CB_CAR"}
            ' Fills C_TYPE from the system types stored under the key CB_CAR.
            LoadSysType("CB_CAR", ComboBoxLst, ComboBoxKey)
            ' Mode 1 runs before any record is loaded and is the only place P_DEC_AMT_FUN is set,
            ' so it fixes the decimals used for every functional amount.
            MyCurrency(1)

            ' Accounts are joined twice, as T3 for the main account and T4 for the prepayment
            ' account, so each gets its own name column.
            TableName = "dorvolio_cb_car T1 " _
                      & "LEFT JOIN dorvolio_mt_emp T2 ON T1.var_empid = T2.var_id " _
                      & "LEFT JOIN dorvolio_mt_acc T3 ON T1.var_accid = T3.var_id " _
                      & "LEFT JOIN dorvolio_mt_acc T4 ON T1.var_preaccid = T4.var_id " _
                      & "LEFT JOIN dorvolio_mt_cla T5 ON T1.var_claid = T5.var_id"
            OrderBy = "T1.var_id"
            ' COALESCE turns missing text into empty strings, amounts into 0 and rates into 1, so
            ' a record with no stored rate reads as 1:1 rather than blank.
            Field = "T1.var_id, " _
                  & "COALESCE(T1.var_type, ''), " _
                  & "COALESCE(T1.var_accid, ''), " _
                  & "COALESCE(T3.var_name, ''), " _
                  & "COALESCE(T1.var_preaccid, ''), " _
                  & "COALESCE(T4.var_name, ''), " _
                  & "COALESCE(T1.var_empid, ''), " _
                  & "COALESCE(T2.var_name, ''), " _
                  & "COALESCE(T1.var_claid, ''), " _
                  & "COALESCE(T5.var_name, ''), " _
                  & "COALESCE(T1.var_status, ''), " _
                  & "COALESCE(T1.var_pmtstatus, ''), " _
                  & "COALESCE(T1.var_ref, ''), " _
                  & "COALESCE(T1.var_desc, ''), " _
                  & "COALESCE(T1.var_pmttype, ''), " _
                  & "COALESCE(T1.var_pmtref, ''), " _
                  & "T1.dat_date, " _
                  & "T1.dat_due, " _
                  & "COALESCE(T1.dou_amt, 0), " _
                  & "COALESCE(T1.var_cur, ''), " _
                  & "COALESCE(T1.dou_rate, 1), " _
                  & "COALESCE(T1.dou_rate1, 1), " _
                  & "COALESCE(T1.dou_funamt, 0)"

            ' Must match Field in order and count, because the 23 controls receive columns by
            ' position: var_pmttype lands in T_METH, dou_rate in T_RATE1, dou_rate1 in T_RATE2 and
            ' dou_funamt in T_RF_FUN.T_1. Adding a column to only one of the two shifts every
            ' later value.
            Ctr = {T_ID, _
                   C_TYPE, T_ACC, T_ACC_NAME, T_ACC_PRE, T_ACC_PRE_NAME, T_EMP, T_EMP_NAME, T_CLA, T_CLA_NAME, _
                   L_STATUS, L_STATUS_PMT, T_REF, T_DESC, T_METH, T_PMT_REF, D_DATE, D_DUE, T_RF.T_1, _
                   T_CUR, T_RATE1, T_RATE2, T_RF_FUN.T_1}
            ' No filter, so paging walks over all rows ordered by T1.var_id.
            Cond = Nothing

        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

#Region "Custom Declaration"

#Region "GRID"

    Public Sub MyAddNewEmployee()
        Dim DT As DataTable

        ' MyPermission returning True means the save right is denied, so nothing opens.
        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_EMP") = True Then Exit Sub

        Dim Frm As New MT.MT_EMP

        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' The dialog starts in new-record mode, and the queued TAB keystroke is processed once
            ' the dialog is showing.
            .M_NEW.PerformClick()

            SendKeys.Send("{TAB}")

            If (.ShowDialog() = Windows.Forms.DialogResult.Yes) Then

                ' Re-reads the saved employee by the ID left in the dialog's T_ID, matching only
                ' if it is active (tin_inactive 0 or null). An inactive or missing ID leaves the
                ' fields unchanged.
                DT = GetTable("dorvolio_mt_emp", "var_id, COALESCE(var_name, '') AS `var_name`", Nothing, _
                              New Object() {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)

                If DT.Rows.Count > 0 Then

                    T_EMP.Text = DT.Rows(0)("var_id")
                    T_EMP_NAME.Text = DT.Rows(0)("var_name")
                    ' Picking an employee this way blanks both the document amount and the
                    ' functional amount.
                    T_RF.T_1.Text = ""
                    T_RF_FUN.T_1.Text = ""

                End If

            End If
        End With
        ' A form shown with ShowDialog is only hidden when closed, so it is disposed here.
        Frm.Dispose()

    End Sub

    Public Sub MyAddNewClass()
        Dim DT As DataTable
        Dim DR As DataGridViewRow

        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_CLA") = True Then Exit Sub

        Dim Frm As New MT.MT_CLA

        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If (.ShowDialog() = Windows.Forms.DialogResult.Yes) Then

                ' The new ID comes from the first cell of the dialog grid's current row, so that
                ' grid must have a current cell when it returns Yes.
                DR = .DGV.Rows(.DGV.CurrentCell.RowIndex)

                DT = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, _
                              New Object() {"var_id", "=", DR.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)

                If DT.Rows.Count > 0 Then

                    T_CLA.Text = DT.Rows(0)(0)
                    T_CLA_NAME.Text = DT.Rows(0)(1)

                End If

            End If
        End With
        Frm.Dispose()

    End Sub

    Public Sub MyAddNewMethod()
        Dim DT As DataTable
        Dim DR As DataGridViewRow

        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_PMT_METH") = True Then Exit Sub

        Dim Frm As New MT.MT_PMT_METH

        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If (.ShowDialog() = DialogResult.Yes) Then

                DR = .DGV.Rows(.DGV.CurrentCell.RowIndex)

                DT = GetTable("dorvolio_mt_pmt_meth", "var_id", Nothing, _
                              New Object() {"var_id", "=", DR.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)

                If DT.Rows.Count > 0 Then

                    T_METH.Text = DT.Rows(0)(0)

                End If

            End If
        End With
        Frm.Dispose()

    End Sub

    ''' <summary>
    ''' T picks the target: T_ACC fills the main account and its currency, and any other text box
    ''' fills the prepayment account fields.
    ''' </summary>
    Public Sub MyAddNewAccount(ByVal T As TextBox)
        Dim DT As DataTable
        Dim DR As DataGridViewRow

        If MyPermission(FrmRep.FrmMt, Permission.Save, "MT_ACC") = True Then Exit Sub

        Dim Frm As New MT.MT_ACC

        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If (.ShowDialog() = DialogResult.Yes) Then

                DR = .DGV.Rows(.DGV.CurrentCell.RowIndex)

                DT = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, ''), COALESCE(var_cur, '')", Nothing, _
                              New Object() {"var_id", "=", DR.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)

                If DT.Rows.Count > 0 Then

                    If T Is T_ACC Then

                        T_ACC.Text = DT.Rows(0)(0)
                        T_ACC_NAME.Text = DT.Rows(0)(1)
                        T_CUR.Text = DT.Rows(0)(2)

                        ' Mode 2 loads the rates for the new account's currency, and
                        ' Calculate_Master then recomputes with them.
                        MyCurrency(2)
                        Calculate_Master()
                    Else
                        T_ACC_PRE.Text = DT.Rows(0)(0)
                        T_ACC_PRE_NAME.Text = DT.Rows(0)(1)
                    End If

                End If
            End If
        End With
        Frm.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Looks up decimals, rates and display type for the currency in T_CUR on D_DATE; if no row is
    ''' returned, nothing changes. Mode 1 resets to the returned currency at rate 1, mode 2 loads
    ''' new rates, and any other mode (Pagination uses 3) keeps the rates already in the boxes.
    ''' </summary>
    Public Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If DS.Tables(0).Rows.Count > 0 Then
            Dim DR As DataRow = DS.Tables(0).Rows(0)

            Select Case P_ACTION
                Case 1
                    P_DEC_AMT_FUN = DR("C_DEC_AMT")
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = DR("C_CUR")
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & DR("C_CUR") & " = 1 " & DR("C_CUR")
                    T_RF_FUN.T_2.Text = DR("C_CUR")
                Case Else
                    If P_ACTION = 2 Then
                        T_RATE1.Text = DR("C_RATE")
                        T_RATE2.Text = DR("C_VALUE")
                    End If

                    P_DEC_AMT_FOR = DR("C_DEC_AMT")
                    P_DEC_RATE_FOR = DR("C_DEC_RATE")
                    ' With home caption A, T_RATE2 0.9 and T_CUR B, Home To Foreign reads "1 A =
                    ' 0.9 B"; any other type reads "1 B = 0.9 A".
                    If DR("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_RF_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_RF_FUN.T_2.Text.Trim
                    End If
                    ' The document amount caption shows the document currency, while T_RF_FUN.T_2
                    ' keeps the currency set in mode 1.
                    T_RF.T_2.Text = T_CUR.Text.Trim
            End Select
            ' Runs for every mode: the rate button is usable only when C_DEF is false.
            B_RATE.Enabled = Not DR("C_DEF")
        End If
    End Sub

    Public Sub MyStatus()
        Dim Status As String

        ' Everything is disabled first, so any status other than OPEN or POSTED, including empty,
        ' leaves all these items off; the comparison ignores case.
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH, M_HISTORY, M_TST, M_T1)

        Status = L_STATUS.Text.ToUpper

        If Status = "OPEN" Then

            EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ATTACH)

            ' An open record can be saved or deleted and its action becomes Post. A posted record
            ' loses save and delete, switches to Repost and gains the view and history items.
            M_ACTION_1.Text = "Post"
            M_ACTION_1.Tag = "POST"

        ElseIf Status = "POSTED" Then

            EnableCtrl(True, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH, M_HISTORY, M_TST, M_T1)

            M_ACTION_1.Text = "Repost"
            M_ACTION_1.Tag = "RE-POST"

        End If
    End Sub

    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' Paging applies only when the ID exists in dorvolio_cb_car.
        If Exist("dorvolio_cb_car", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) Then

            M_SAVE.Tag = "SAVE"
            Enable(True)
            ' Mode 3 keeps the rates paging just loaded and sets P_DEC_AMT_FOR for this record's
            ' currency. The formatting below depends on that value, so this call must come first.
            MyCurrency(3)
            ' Must follow Enable(True), which turns save and delete on, so that a posted record
            ' gets them switched off again.
            MyStatus()

            T_RF.T_1.Text = ToDoubleFormat(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR)
            T_RF_FUN.T_1.Text = ToDoubleFormat(T_RF_FUN.T_1.Text.Trim, P_DEC_AMT_FUN)

            ' Attachments are kept under CB_CAR plus the record ID.
            MyAttachFile("CB_CAR\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)

        End If
    End Sub

#End Region

    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        ' A form opened non-modally starts with its inputs and menu items disabled until a record
        ' is paged in.
        If Me.Modal = False Then Enable(False)
    End Sub

    Public Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.DialogResult = DR
    End Sub

    ''' <summary>
    ''' One handler serves first, previous, next and last; each MOVE call fills Ctr with the target
    ''' record's columns.
    ''' </summary>
    Public Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.CB_CAR, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.CB_CAR, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.CB_CAR, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.CB_CAR, Ctr, Cond, 0)
            End If

            ' The ID now in T_ID decides whether the post-load setup runs.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)

        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

    Public Sub Enable(ByVal Enable As Boolean)
        ' Only the document amount becomes editable; the functional amount box is not toggled
        ' here.
        T_RF.T_1.ReadOnly = Not Enable
        EnableCtrl(Enable, B_METH, B_CLA, B_ACC, B_EMP, T_METH, C_TYPE, D_DATE, D_DUE, T_REF, T_CLA, T_DESC, T_ACC, T_ACC_PRE, T_EMP, T_PMT_REF, B_ACC_PRE)

        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_VIEW, M_ATTACH, M_HISTORY, M_TST, M_T1)
    End Sub

    Public Sub Clear()
        ' T_ID, T_CUR and the rate boxes are not in this list, so they keep their values after
        ' clearing.
        Dim Cntrs() As Control = {D_DATE, D_DUE, C_TYPE, L_STATUS, L_STATUS_PMT, _
                                  T_METH, T_CLA, T_CLA_NAME, T_ACC, _
                                  T_ACC_NAME, T_ACC_PRE, T_ACC_PRE_NAME, _
                                  T_EMP, T_EMP_NAME, T_PMT_REF, T_REF, T_DESC, T_RF.T_1, T_RF_FUN.T_1, T_RF.T_1}
        ClearCtrl(Cntrs, True)
    End Sub

End Class
