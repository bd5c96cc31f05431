Imports CustomClass.CustomModule
Imports CustomClass
Imports System.Windows.Forms


Public Class AR_IN_PY

    ''' <summary>
    ''' This records which box opened the embedded lookup. Only one value is kept, so only one
    ''' lookup's target is remembered at a time.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_ACC
        T_CLA
        T_METH
    End Enum

    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' These defaults apply only until Form_Load replaces them from Param.
    ''' </summary>
    Private P_DEC_AMT_FOR As Integer = 2
    Private P_DEC_AMT_FUN As Integer = 2
    Private P_DEC_RATE_FOR As Integer = 6

    ''' <summary>
    ''' Param starts empty and must be filled by the caller before the form loads, because Form_Load
    ''' and the save path index into it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Param = New List(Of Object)
        ' Prefix runs outside any Try, so a failure while loading prefixes escapes the
        ' constructor.
        Prefix()

    End Sub

    ' PREFIX ----------------------------------------------------------------------
    Public Sub Prefix()

        Dim DS As DataTable
        Dim DS1 As DataTable

        DS = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' CopyToDataTable throws when no row has Type "AR-PY", so at least one such prefix must
        ' exist.
        DS1 = (From DC1 As DataRow In DS.Rows Where DC1("Type") = "AR-PY").CopyToDataTable

        Me.C_PREFIX.DataSource = DS1
        Me.C_PREFIX.DisplayMember = "Format"
        Me.C_PREFIX.ValueMember = "Module Id"
        ' The default prefix is chosen per user UID.
        Me.C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", "P1", UID, "P2", "AR-PY")

    End Sub
    ''' <summary>
    ''' Reloads the prefix list on each mouse down. Rebinding DataSource resets the selection, so
    ''' the typed text is saved first and restored afterwards.
    ''' </summary>
    Public Sub Prefix_Refresh(ByVal Cmb As ComboBox)

        Dim DS As DataTable
        Dim DS1 As DataTable
        Dim Text As String

        DS = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        Text = Cmb.Text.Trim
        DS1 = (From DC1 As DataRow In DS.Rows Where DC1("Type") = "AR-PY").CopyToDataTable

        Cmb.DataSource = DS1
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = Text
        Cmb.SelectAll()

    End Sub
    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C_PREFIX.MouseDown

        Call Prefix_Refresh(TryCast(sender, ComboBox))

    End Sub
    Public Sub C_PAID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_PAID.CheckedChanged

        Dim DS As DataTable
        Dim Amount As Double
        If (TryCast(sender, CheckBox)).Checked = True Then
            ' This is the same amount-due query as the save path. The cash box is filled with the
            ' due amount minus the entered discount. For example, invoice 1000, other receipts 300
            ' and discount 20 give cash 680.
            DS = GetTable("dorvolio_ar_py_det T1 LEFT JOIN dorvolio_ar_py T2 ON T1.var_id = T2.var_id", _
                          "COALESCE(SUM(T1.dou_amt + T1.dou_app + T1.dou_disc), 0)", Nothing, _
                          {"T1.var_docid", "=", Param(0), "AND", _
                           "T1.var_id", "<>", T_ID.Text.Trim, "AND", _
                           "T2.var_status", "<>", "Deleted"}, Nothing, Nothing)
            If DS.Rows.Count > 0 Then
                Amount = ToDouble(Param(1) - DS(0).Item(0), P_DEC_AMT_FOR)
            End If
            T_CASH.T_1.Text = ToDoubleFormat(Amount - ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        Else
            T_CASH.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        End If

    End Sub
    Public Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Call MyIcon(Me)
        Top = 0
        ' Under Mono the prefix list binds only once the dialog is shown, so the default chosen in
        ' the constructor is lost; it is chosen again here.
        If C_PREFIX.SelectedIndex < 0 Then Prefix()

        Try
            ' Param layout expected from the caller: 0 invoice id, 1 invoice amount, 2 customer id,
            ' 3 currency code, 4 exchange rate, 5 to 7 decimal places, 8 rate as entered. A short list lands in the
            ' Catch below and is shown as a parameter error.
            T_DISC.T_2.Text = Param(3)
            T_CASH.T_2.Text = Param(3)
            P_DEC_AMT_FOR = Param(5)
            P_DEC_AMT_FUN = Param(6)
            P_DEC_RATE_FOR = Param(7)

            Dim DS As DataTable
            Dim DS1 As DataSet
            DS = GetTable("dorvolio_ar_py T1 LEFT JOIN dorvolio_ar_py_det T4 ON T1.var_id = T4.var_id" & _
                          " LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id" & _
                          " LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id", _
                          "COALESCE(T1.var_accid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, '')" & _
                          ", COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_pmttype, ''), COALESCE(T1.var_pmtref, '')" & _
                          ", COALESCE(T1.dou_disc, 0), COALESCE(T1.dou_amt, 0), COALESCE(T1.var_prefix, '')" & _
                          ", dat_date, COALESCE(T1.var_id, '')", Nothing, _
                          {"T4.var_docid", "=", Param(0), "AND", _
                           "T1.tin_paid", "=", 1}, Nothing, Nothing)
            ' A receipt already linked to this invoice is loaded for editing. Its id goes
            ' into T_ID so that saving updates it.
            If DS.Rows.Count > 0 Then
                T_ACC.Text = DS(0).Item(0)
                T_ACC_NAME.Text = DS(0).Item(1)
                T_CLA.Text = DS(0).Item(2)
                T_CLA_NAME.Text = DS(0).Item(3)
                T_REF.Text = DS(0).Item(4)
                T_DESC.Text = DS(0).Item(5)
                T_METH.Text = DS(0).Item(6)
                T_PMT_REF.Text = DS(0).Item(7)
                T_DISC.T_1.Text = ToDoubleFormat(DS(0).Item(8), P_DEC_AMT_FOR)
                T_CASH.T_1.Text = ToDoubleFormat(DS(0).Item(9), P_DEC_AMT_FOR)
                Me.C_PREFIX.SelectedValue = DS(0).Item(10)
                D_DATE.Value = DS(0).Item(11)
                T_ID.Text = DS(0).Item(12)
            Else
                'LOAD REFUND--------------------------------------------------------------------------------
                DS1 = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AR-IN", "P2", Param(2), "P3", Param(0))
                ' With no existing receipt, defaults come from three result sets: method, then
                ' account id and name, then cash amount. Each set needs at least one row or the
                ' Catch reports the error.
                T_METH.Text = DS1.Tables(0)(0).Item(0)
                T_ACC.Text = DS1.Tables(1)(0).Item(0)
                T_ACC_NAME.Text = DS1.Tables(1)(0).Item(1)
                T_CASH.T_1.Text = ToDoubleFormat(DS1.Tables(2)(0).Item(0), P_DEC_AMT_FOR)
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.CUSTOM_ERROR, MSG_KEY.PARAMATER_ERROR, {ex.Message})
        End Try

    End Sub

    ' MENU ----------------------------------------------------------------------
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click

        Dim DS As DataTable
        Dim Amount As Double
        Dim DocId As String
        Dim CashERD As Double
        Dim CashFUN As Double
        Dim DiscERD As Double
        Dim DiscFUN As Double
        Dim TotalERD As Double
        Dim TotalAll As Double

        Try
            If sender Is M_SAVE Then

                ' Amount due is the invoice total Param(1) minus what other live receipts already
                ' cover (amount + applied + discount). The current receipt T_ID is excluded so
                ' that editing it does not count it against itself. SUM wrapped in COALESCE
                ' returns a single row, 0 when nothing matches.
                DS = GetTable("dorvolio_ar_py_det T1 LEFT JOIN dorvolio_ar_py T2 ON T1.var_id = T2.var_id", _
                              "COALESCE(SUM(T1.dou_amt + T1.dou_app + T1.dou_disc), 0)", Nothing, _
                              {"T1.var_docid", "=", Param(0), "AND", _
                               "T1.var_id", "<>", T_ID.Text.Trim, "AND", _
                               "T2.var_status", "<>", "Deleted"}, Nothing, Nothing)
                If DS.Rows.Count > 0 Then
                    Amount = ToDouble(Param(1) - DS(0).Item(0), P_DEC_AMT_FOR)
                End If

                TotalAll = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + _
                                    ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

                ' The amount checks run before any code validation, so an overpayment is reported
                ' even when the account or prefix is also invalid.
                If TotalAll > Amount Then
                    MsgBox("- Total Payment : " & ToDoubleFormat(TotalAll, 2) & " is bigger than" & vbCrLf & "- Amount Due : " & ToDoubleFormat(Amount, 2) & vbCrLf & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    Me.T_CASH.T_1.Focus()
                    Me.T_CASH.T_1.SelectAll()
                    ' Clearing DialogResult keeps the dialog open so the user can correct the cash
                    ' amount.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                If TotalAll < 0 Then
                    MsgBox("Not allowed negative amount. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    Me.T_CASH.T_1.Focus()
                    Me.T_CASH.T_1.SelectAll()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                If InvalidComboBox(Me.C_PREFIX, {"Number Prefix"}) = True Then Exit Sub
                If InvalidTextBoxDatabase(Me.T_ACC, {"Account"}, "dorvolio_mt_acc", "var_id",
                                          "var_id", "=", Me.T_ACC.Text.Trim, "AND", _
                                          "tin_inactive", "=", 0) = True Then Exit Sub
                ' The class is checked against active classes only when SysClass returns True for
                ' the entered code.
                If SysClass(Me.T_CLA.Text.Trim) = True Then
                    If InvalidTextBoxDatabase(Me.T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id",
                                          "var_id", "=", Me.T_CLA.Text.Trim, "AND", _
                                          "tin_inactive", "=", 0) = True Then Exit Sub
                End If

                ' The payment method may be left blank; a non-blank method must exist and be
                ' active.
                If Me.T_METH.Text.Trim <> "" Then
                    If InvalidTextBoxDatabase(Me.T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id",
                                          "var_id", "=", Me.T_METH.Text.Trim, "AND", _
                                          "tin_inactive", "=", 0) = True Then Exit Sub
                End If

                ' The account id is passed wrapped in single quotes. The currency comes from the
                ' cash box's T_2, which Form_Load set to Param(3).
                If MyDisallowMultiCurrency(Enum_People.Bank, Me.T_CASH.T_2.Text.Trim, "'" & Me.T_ACC.Text.Trim & "'") = True Then Exit Sub

                If Me.T_ID.Text.Trim = "" Then

                    ' The number is fetched twice, first with P3 = 0 and then with P3 = 1. The
                    ' Exist check between the two calls stops the save before the second call when
                    ' that id is already used by a receipt.
                    DocId = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 0)

                    If Exist("dorvolio_ar_py", "var_id", {"var_id", "=", DocId}, {"receipt", DocId}, True) = True Then Exit Sub

                    DocId = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 1)

                Else

                    DocId = Me.T_ID.Text.Trim

                End If

                ' Despite the names, CashERD holds the discount and CashFUN holds the cash amount,
                ' both rounded to P_DEC_AMT_FOR; the header and detail columns below rely on
                ' exactly this pairing.
                CashERD = ToDouble(Me.T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
                CashFUN = ToDouble(Me.T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR)

                ' Each amount is converted at rate Param(4) and rounded to P_DEC_AMT_FUN. For
                ' example, discount 20, cash 680 and rate 1.5 give DiscERD 30, DiscFUN 1020 and
                ' TotalERD 1050.
                DiscERD = ToDouble(CashERD * Param(4), P_DEC_AMT_FUN)
                DiscFUN = ToDouble(CashFUN * Param(4), P_DEC_AMT_FUN)
                ' TotalERD converts the sum before rounding rather than adding the two rounded
                ' parts, so with an uneven rate it can differ from DiscERD + DiscFUN by one
                ' rounding unit.
                TotalERD = ToDouble((CashFUN + CashERD) * Param(4), P_DEC_AMT_FUN)

                'INSERT FORMAT
                If Me.T_ID.Text.Trim = "" Then
                    'DORVOLIO_AR_PY-----------------------------------------------------------------------------------
                    Call InsertTable("dorvolio_ar_py",
                                     {"var_id", DocId,
                                      "var_type", "Apply to Sale Invoice",
                                      "var_accid", Me.T_ACC.Text.Trim,
                                      "var_cusid", Param(2),
                                      "var_claid", Me.T_CLA.Text.Trim,
                                      "var_ref", Me.T_REF.Text.Trim,
                                      "var_desc", Me.T_DESC.Text.Trim,
                                      "var_pmttype", Me.T_METH.Text.Trim,
                                      "var_pmtref", Me.T_PMT_REF.Text.Trim,
                                      "var_prefix", Me.C_PREFIX.SelectedValue,
                                      "var_create", UID,
                                      "dat_create", Now,
                                      "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay),
                                      "dou_disc", CashERD,
                                      "dou_app", 0,
                                      "dou_amt", CashFUN,
                                      "dou_net", ToDouble(CashERD + CashFUN, P_DEC_AMT_FOR),
                                      "tin_paid", 1,
                                      "var_cur", Param(3),
                                      "dou_rate", Param(4),
                                      "dou_rate1", Param(8),
                                      "dou_funapp", 0,
                                      "dou_fundisc", DiscERD,
                                      "dou_funamt", DiscFUN,
                                      "dou_funnet", TotalERD,
                                      "dou_funar", TotalERD
                                     })
                    'DORVOLIO_AR_PY_DET-------------------------------------------------------------------------------
                    Call InsertTable("dorvolio_ar_py_det",
                                     {"var_id", DocId,
                                      "int_line", 1,
                                      "var_docid", Param(0),
                                      "var_claid", Me.T_CLA.Text.Trim,
                                      "var_desc", Me.T_DESC.Text.Trim,
                                      "dou_app", 0,
                                      "dou_disc", CashERD,
                                      "dou_amt", CashFUN,
                                      "dou_funapp", 0,
                                      "dou_fundisc", DiscERD,
                                      "dou_funamt", DiscFUN
                                     })
                    ' Storing the new id sends any later save from this dialog down the update
                    ' path instead of inserting a second receipt.
                    Me.T_ID.Text = DocId
                Else
                    'DORVOLIO_AR_PY-----------------------------------------------------------------------------------
                    Call UpdateTable("dorvolio_ar_py",
                                     {"var_id", "=", DocId},
                                     {"var_type", "Apply to Sale Invoice",
                                      "var_accid", Me.T_ACC.Text.Trim,
                                      "var_cusid", Param(2),
                                      "var_claid", Me.T_CLA.Text.Trim,
                                      "var_ref", Me.T_REF.Text.Trim,
                                      "var_desc", Me.T_DESC.Text.Trim,
                                      "var_pmttype", Me.T_METH.Text.Trim,
                                      "var_pmtref", Me.T_PMT_REF.Text.Trim,
                                      "var_prefix", Me.C_PREFIX.SelectedValue,
                                      "var_modify", UID,
                                      "dat_modify", Now,
                                      "dat_date", Me.D_DATE.Value.Date.Add(Now.TimeOfDay),
                                      "dou_disc", ToDouble(Me.T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR),
                                      "dou_app", 0,
                                      "dou_amt", CashFUN,
                                      "dou_net", ToDouble(CashERD + CashFUN, P_DEC_AMT_FOR),
                                      "tin_paid", 1,
                                      "var_cur", Param(3),
                                      "dou_rate", Param(4),
                                      "dou_rate1", Param(8),
                                      "dou_funapp", 0,
                                      "dou_fundisc", DiscERD,
                                      "dou_funamt", DiscFUN,
                                      "dou_funnet", TotalERD,
                                      "dou_funar", TotalERD
                                     })
                    'DORVOLIO_AR_PY_DET-------------------------------------------------------------------------------
                    Call UpdateTable("dorvolio_ar_py_det",
                                     {"var_id", "=", DocId},
                                     {"var_claid", Me.T_CLA.Text.Trim,
                                      "var_desc", Me.T_DESC.Text.Trim,
                                      "dou_disc", CashERD,
                                      "dou_amt", CashFUN,
                                      "dou_fundisc", DiscERD,
                                      "dou_funamt", DiscFUN
                                     })
                End If

                MsgBox("The sales record with id: '" & Param(0) & "' was successfully received.", MsgBoxStyle.Information, AppMsg)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else

                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.CUSTOM_ERROR, MSG_KEY.PARAMATER_ERROR, {ex.Message})
        End Try

    End Sub

    ' BUTTON ----------------------------------------------------------------------
    Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ACC.Click, B_CLA.Click, B_METH.Click

        If sender Is B_ACC Then
            Dim DIA As New DIALOG
            With DIA
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(T_ACC.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        T_ACC.Text = .Cells(0).Value
                        T_ACC_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        ElseIf sender Is B_METH Then
            Dim DIA As New DIALOG
            With DIA
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                .Pro_Param.Add(T_METH.Text.Trim)
                .Pro_Param.Add("TRUE")

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        T_METH.Text = .Cells(0).Value
                    End With
                End If
            End With
        ElseIf sender Is B_CLA Then
            Dim DIA As New DIALOG
            With DIA
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                .Pro_Param.Add(T_CLA.Text.Trim)
                .Pro_Param.Add("TRUE")

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        T_CLA.Text = .Cells(0).Value
                        T_CLA_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        End If

    End Sub

    ' TEXTBOX ----------------------------------------------------------------------
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    T_ACC.KeyPress, T_METH.KeyPress, T_CLA.KeyPress

        Dim SHOW As SHOW
        Dim GridView As CustomDataGridView
        Try

            If e.KeyChar = Chr(Keys.Enter) Then

                SHOW = New SHOW With {.TopLevel = False,
                                      .Pro_TextBox = sender,
                                      .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
                                      .Location = New Point(sender.Left, sender.Bottom - 1),
                                      .Width = T_DESC.Right - sender.Left}

                GridView = TryCast(SHOW.Controls("dgv"), CustomDataGridView)
                ' Handlers are attached before Show because a single-row result is picked
                ' immediately below.
                AddHandler SHOW.FormClosing, AddressOf Temp_Form_Closing
                AddHandler GridView.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler GridView.KeyDown, AddressOf Temp_GridView_KeyDown

                If sender Is T_ACC Then
                    CTRL = CTRL_KEYPRESS.T_ACC
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    SHOW.Pro_Param.Add(T_ACC.Text.Trim)
                    SHOW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_METH Then
                    CTRL = CTRL_KEYPRESS.T_METH
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    SHOW.Pro_Param.Add(T_METH.Text.Trim)
                    SHOW.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    SHOW.Pro_Param.Add(T_CLA.Text.Trim)
                    SHOW.Pro_Param.Add("TRUE")
                End If

                With SHOW

                    Controls.Add(SHOW)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' With no rows the lookup closes at once; with one row it is chosen without
                    ' user input.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.CUSTOM_INFO, MSG_KEY.NO_DIALOG)
                        Case 1
                            Call DoubleClick_KeyPress(GridView)
                    End Select

                End With

            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.CUSTOM_ERROR, MSG_KEY.PARAMATER_ERROR, {ex.Message})
        End Try

    End Sub

    ' TEXTBOX CUSTOM ----------------------------------------------------------------------
    Public Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    T_DISC.MyMouseDown, T_CASH.MyMouseDown

        Dim TEXTBOX As TextBox = TryCast(sender, TextBox)
        ' A zero amount is cleared so typing starts fresh; otherwise the box is converted for
        ' editing and selected.
        If ToDouble(TEXTBOX.Text, 2) = 0 Then
            TEXTBOX.Clear()
        Else
            TEXTBOX.Text = ToDFNum(TEXTBOX.Text)
            TEXTBOX.SelectAll()
        End If

    End Sub
    Public Sub MyLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    T_DISC.MyLeave, T_CASH.MyLeave

        Dim TEXTBOX As TextBox = TryCast(sender, TextBox)
        ' On leaving, the amount is reformatted to P_DEC_AMT_FOR decimals.
        TEXTBOX.Text = ToDoubleFormat(TEXTBOX.Text, P_DEC_AMT_FOR)

    End Sub

    ' DGV ----------------------------------------------------------------------
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' Index -1 marks a header cell; double-clicking a header must not pick a row.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Call DoubleClick_KeyPress(sender)
        End If

    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode
            Case Keys.Enter
                Call DoubleClick_KeyPress(sender)
        End Select

    End Sub
    Public Sub Temp_Form_Closing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)

        ' CTRL still holds the box that opened the lookup, which receives focus again.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Focus()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
        End Select

    End Sub
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)

        ' The open lookup is found by the control name "SHOW". The row is copied before Close, so
        ' the closing handler then returns focus to the matching box.
        Dim TEMP_FORM As Form = TryCast(Controls("SHOW"), Form)
        Dim TEMP_DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)

        If TEMP_DGV.SelectedRows.Count > 0 Then

            With TEMP_DGV.SelectedRows(0)

                Select Case CTRL
                    Case CTRL_KEYPRESS.T_ACC
                        T_ACC.Text = .Cells(0).Value
                        T_ACC_NAME.Text = .Cells(1).Value
                        TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_METH
                        T_METH.Text = .Cells(0).Value
                        TEMP_FORM.Close()
                    Case CTRL_KEYPRESS.T_CLA
                        T_CLA.Text = .Cells(0).Value
                        T_CLA_NAME.Text = .Cells(1).Value
                        TEMP_FORM.Close()
                End Select

            End With

        End If

    End Sub

    Public Property Param As List(Of Object)

End Class
