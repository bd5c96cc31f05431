' Records a customer receipt against one instalment line of a sale invoice's payment schedule, or
' against every open line when K_PAY is checked. The caller fills Param before the form loads.
' Form_Load and the amount handlers then pull default accounts and amounts from
' DORVOLIO_PRO_LOAD_REFUND_DEF, and the user can change them through browse dialogs or an
' Enter-key lookup popup. On save, Menu_Click checks the principal against what is still due and
' validates the accounts. It then writes a header, a detail row and up to three application rows,
' adds the waiver to the schedule line and runs a procedure that works out the paid amounts again.
' The CTRL field ties the popup's handlers to the text box that opened it.
Imports CustomClass.CustomModule
Imports System.Windows.Forms
Imports System.Reflection
Imports System

Public Class AR_IN_PY_SD : Inherits Form
    ''' <summary>
    ''' Param is created empty here, so the caller must fill at least eight entries after
    ''' construction and before the form loads. Form_Load reads indices 0 to 7, and a short list
    ''' raises an error that Form_Load's Catch only reports.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Param = New List(Of Object)
        ' Prefix runs in the constructor, outside any Try. A failed query or an empty prefix list
        ' is therefore thrown to whoever creates the form.
        Prefix()
        T_NUM.CustomTextBoxInputNumberInteger = True
    End Sub

    ''' <summary>
    ''' Binds C_PREFIX to the AR-PY rows of the prefix list: each item shows the Format column and
    ''' carries the Module Id column as its value. It then preselects the default that
    ''' DORVOLIO_FUN_PREFIX_CUSTOM_DEF returns for the user UID. Save later hands that SelectedValue
    ''' to the id generator.
    ''' </summary>
    Public Sub Prefix()
        Dim dt As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' CopyToDataTable throws when no row matches, so at least one AR-PY prefix row must exist
        ' for the form to open.
        Me.C_PREFIX.DataSource = dt.Rows.Cast(Of DataRow).Where(Function(r) r("Type") = "AR-PY").CopyToDataTable
        Me.C_PREFIX.DisplayMember = "Format"
        Me.C_PREFIX.ValueMember = "Module Id"
        Me.C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", "P1", UID, "P2", "AR-PY")
    End Sub
    ''' <summary>
    ''' Reloads the prefix list so that prefixes added after the form opened become available.
    ''' Rebinding DataSource moves the selection to the first row, so the typed text is saved first
    ''' and put back afterwards.
    ''' </summary>
    Public Sub Prefix_Refresh(Cmb As ComboBox)
        Dim dt As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        Dim selected = Cmb.Text.Trim
        Cmb.DataSource = dt.Rows.Cast(Of DataRow).Where(Function(r) r("Type") = "AR-PY").CopyToDataTable
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = selected
        Cmb.SelectAll()
    End Sub
    ''' <summary>
    ''' The list is refreshed on every mouse press on C_PREFIX, just before its drop-down opens. The
    ''' sender cast assumes only ComboBox controls use this handler.
    ''' </summary>
    Public Sub Prefix_MouseDown(sender As Object, e As MouseEventArgs) Handles C_PREFIX.MouseDown
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub

    ''' <summary>
    ''' Filled by the caller. From its uses here: index 0 is the sale invoice and schedule id, 1 is
    ''' the invoice amount compared with earlier receipts, 2 is the customer id, 3 is the currency,
    ''' 4 is the rate, and 5 to 7 are decimal counts.
    ''' </summary>
    Public Property Param As List(Of Object)
    ''' <summary>
    ''' Names each text box that can open the lookup popup. CTRL holds the one currently open, and
    ''' the popup's double-click, key and closing handlers use it to know where to write and where
    ''' to return focus.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ACC
        T_PENALTY
        T_INTEREST
        T_ROUNDING
        T_CLA
        T_METH
        T_EMP
    End Enum
    Dim CTRL As CTRL_KEYPRESS
    Dim P_DEC_AMT_FOR As Integer
    ''' <summary>
    ''' Decimal count used only for the amounts converted with the rate in Param(4) during save.
    ''' </summary>
    Dim P_DEC_AMT_FUN As Integer
    Dim P_DEC_RATE_FOR As Integer

    ''' <summary>
    ''' Escapes text that is pasted into a SQL literal: backslashes are doubled and single quotes
    ''' doubled, so an account id A'1 becomes A''1. Save wraps each result in quotes for
    ''' MyDisallowMultiCurrency.
    ''' </summary>
    Private Function SqlText(Value As String) As String
        Return Value.Replace("\", "\\").Replace("'", "''")
    End Function

    Public Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' T_2 is the currency label of each amount box, so all five boxes show Param(3).
        Top = 0
        Try
            T_AMT_INTEREST.T_2.Text = Param(3)
            T_AMT_PRICIPAL.T_2.Text = Param(3)
            T_AMT_PENALTY.T_2.Text = Param(3)
            T_AMT_ROUNDING.T_2.Text = Param(3)
            T_AMT_TOTAL.T_2.Text = Param(3)

            P_DEC_AMT_FOR = Param(5)
            P_DEC_AMT_FUN = Param(6)
            P_DEC_RATE_FOR = Param(7)

            ' P2 packs three values into one string, the line number, the customer id and the form
            ' date, for example "3;C001;" followed by the date in yyyy-MM-dd. The instalment
            ' handlers build the same string, so the procedure's parsing must match all of them.
            Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AR-PY-SD", "P2", ToDouble(T_NUM.T_1.Text.Trim, 0) & ";" & Param(2) & ";" & D_DATE.Value.Date.ToString("yyyy-MM-dd"), "P3", Param(0))
            ' Table 0 holds a single value, the default payment method id.
            T_METH.Text = ds.Tables(0)(0)(0)
            ' Table 1 maps a TYPE code to a default account for the cash, interest, penalty and
            ' rounding boxes. Rows with any other TYPE are ignored, and a missing TYPE leaves its
            ' box as it was.
            ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                  Select Case r("TYPE")
                                                                      Case "CASH-RCP"
                                                                          T_ACC.Text = r("ID")
                                                                          T_ACC_NAME.Text = r("NAME")
                                                                      Case "CASH-RCP-INTEREST"
                                                                          T_INTEREST.Text = r("ID")
                                                                          T_INTEREST_NAME.Text = r("NAME")
                                                                      Case "CASH-RCP-PENALTY"
                                                                          T_PENALTY.Text = r("ID")
                                                                          T_PENALTY_NAME.Text = r("NAME")
                                                                      Case "CASH-RCP-ROUNDING"
                                                                          T_ROUNDING.Text = r("ID")
                                                                          T_ROUNDING_NAME.Text = r("NAME")
                                                                  End Select
                                                              End Sub)

            Dim C_PRINCIPAL As Double, C_INTEREST As Double, C_PENALTY As Double, C_ROUNDING As Double
            ' Only the last row of table 2 is used. With no rows, all four amounts stay 0 and the
            ' boxes show zero.
            Dim COU As Integer = ds.Tables(2).Rows.Count
            If COU > 0 Then
                Dim dr As DataRow = ds.Tables(2).Rows(COU - 1)
                C_PRINCIPAL = ToDouble(dr("C_PRINCIPAL"), P_DEC_AMT_FOR)
                C_INTEREST = ToDouble(dr("C_INTEREST"), P_DEC_AMT_FOR)
                C_PENALTY = ToDouble(dr("C_PENALTY"), P_DEC_AMT_FOR)
                C_ROUNDING = ToDouble(dr("C_ROUNDING"), P_DEC_AMT_FOR)
            End If
            Me.T_AMT_PRICIPAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL, P_DEC_AMT_FOR)
            Me.T_AMT_INTEREST.T_1.Text = ToDoubleFormat(C_INTEREST, P_DEC_AMT_FOR)
            Me.T_AMT_PENALTY.T_1.Text = ToDoubleFormat(C_PENALTY, P_DEC_AMT_FOR)
            Me.T_AMT_ROUNDING.T_1.Text = ToDoubleFormat(C_ROUNDING, P_DEC_AMT_FOR)
            ' No waiver is subtracted here, unlike the KeyUp and K_PAY handlers, which take
            ' T_AMT_WAVE off the total.
            Me.T_AMT_TOTAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL + C_INTEREST + C_PENALTY + C_ROUNDING, P_DEC_AMT_FOR)

        Catch ex As Exception
            Loading_Message(, , ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Save and Close share this handler. Close only sets Cancel. Save runs the checks in order,
    ''' and any failing check returns with nothing written.
    ''' </summary>
    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click

        Try
            If sender Is M_SAVE Then

                ' Adds up dou_amt + dou_app + dou_disc over the other live receipts for this
                ' invoice: the current T_ID and receipts whose header status is Deleted are left
                ' out. A receipt saved here has amt 140 and app -40, so its share is 100, which is
                ' its principal.
                Dim dr As DataTable = GetTable("dorvolio_ar_py_det T1 LEFT JOIN dorvolio_ar_py T2 ON T1.var_id = T2.var_id", "COALESCE(SUM(T1.dou_amt + T1.dou_app + T1.dou_disc), 0)", Nothing,
                                               New Object() {"T1.var_docid", "=", Param(0),
                                               "AND", "T1.var_id", "<>", T_ID.Text.Trim(),
                                               "AND", "T2.var_status", "<>", "Deleted"}, Nothing, Nothing)
                Dim DebtAmt As Double
                If dr.Rows.Count > 0 Then
                    ' The amount still due is the invoice amount minus the principal already
                    ' received: 1000 − 600 = 400. If the query returned no row, DebtAmt stays 0.
                    DebtAmt = ToDouble(Param(1) - dr(0)(0), P_DEC_AMT_FOR)
                End If

                Dim T_AMT_PAY As Double = ToDouble(T_AMT_PRICIPAL.T_1.Text.Trim, P_DEC_AMT_FOR)

                ' Only the principal is compared with the amount due; interest, penalty and
                ' rounding are not. With 400 due, a principal of 450 is refused and the form stays
                ' open.
                If T_AMT_PAY > DebtAmt Then
                    MsgBox("- Total Payment : " & ToDoubleFormat(T_AMT_PAY, 2) & " is bigger than" & vbNewLine &
                          "- Amount Due : " & ToDoubleFormat(DebtAmt, 2) & vbNewLine &
                          "Operation not allowed!", vbExclamation + vbOKOnly, AppMsg)
                    T_AMT_PRICIPAL.T_1.Focus()
                    T_AMT_PRICIPAL.T_1.SelectAll()
                    ' Setting DialogResult to None keeps the modal form open so the user can
                    ' correct the amount.
                    DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                ' Principal, interest and penalty are summed without rounding. Principal 0,
                ' interest 0 and penalty 0 is refused, but principal 0 with interest 5 is
                ' accepted.
                If ToDouble((T_AMT_PAY + ToDouble(T_AMT_INTEREST.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_AMT_PENALTY.T_1.Text.Trim, P_DEC_AMT_FOR)), P_DEC_AMT_FOR) <= 0.0 Then
                    MsgBox("Not allowed negative or zero amount.", vbExclamation + vbOKOnly, AppMsg)
                    T_AMT_PRICIPAL.T_1.Focus()
                    T_AMT_PRICIPAL.T_1.SelectAll()
                    DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                ' The penalty actually collected is the entered penalty minus the waiver: 50 − 20
                ' = 30. The penalty account check and the penalty rows all use this net value.
                Dim AmtPaneltyCls As Double = ToDouble(ToDouble(T_AMT_PENALTY.T_1.Text.Trim, P_DEC_AMT_FOR) - ToDouble(T_AMT_WAVE.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                Dim AmtInterestCls As Double = ToDouble(T_AMT_INTEREST.T_1.Text.Trim, P_DEC_AMT_FOR)
                Dim AmtPayCls As Double = ToDouble(T_AMT_PRICIPAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                Dim AmtRoundCls As Double = ToDouble(T_AMT_ROUNDING.T_1.Text.Trim, P_DEC_AMT_FOR)

                ' Each validator returns True on failure. The interest, penalty and rounding
                ' accounts are only checked when their amount is non-zero, and the employee and
                ' payment method only when filled in.
                If InvalidComboBox(Me.C_PREFIX, "Number Prefix") Then
                    Exit Sub
                End If
                If InvalidTextBoxDatabase(Me.T_ACC, New String() {"Cash / Bank Account"}, "dorvolio_mt_acc", "var_id", New Object() {"var_id", "=", T_ACC.Text.Trim(), "AND", "tin_inactive", "=", 0}) Then
                    Exit Sub
                End If
                If AmtInterestCls <> 0 AndAlso InvalidTextBoxDatabase(Me.T_INTEREST, New String() {"Interest Account"}, "dorvolio_mt_acc", "var_id", New Object() {"var_id", "=", T_INTEREST.Text.Trim(), "AND", "tin_inactive", "=", 0}) Then
                    Exit Sub
                End If
                If AmtPaneltyCls <> 0 AndAlso InvalidTextBoxDatabase(Me.T_PENALTY, New String() {"Penalty Account"}, "dorvolio_mt_acc", "var_id", New Object() {"var_id", "=", T_PENALTY.Text.Trim(), "AND", "tin_inactive", "=", 0}) Then
                    Exit Sub
                End If
                If AmtRoundCls <> 0 AndAlso InvalidTextBoxDatabase(Me.T_ROUNDING, New String() {"Rounding Account"}, "dorvolio_mt_acc", "var_id", New Object() {"var_id", "=", T_ROUNDING.Text.Trim(), "AND", "tin_inactive", "=", 0}) Then
                    Exit Sub
                End If
                If T_EMP.Text.Trim <> "" AndAlso InvalidTextBoxDatabase(Me.T_EMP, New String() {"Receive By"}, "dorvolio_mt_emp", "var_id", New Object() {"var_id", "=", T_EMP.Text.Trim(), "AND", "tin_inactive", "=", 0}) Then
                    Exit Sub
                End If
                ' The class is only looked up when SysClass returns True for the entered text.
                If SysClass(T_CLA.Text.Trim) AndAlso InvalidTextBoxDatabase(Me.T_CLA, New String() {"Class"}, "dorvolio_mt_cla", "var_id", New Object() {"var_id", "=", T_CLA.Text.Trim(), "AND", "tin_inactive", "=", 0}) Then
                    Exit Sub
                End If

                If T_METH.Text.Trim <> "" AndAlso InvalidTextBoxDatabase(Me.T_METH, New String() {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", New Object() {"var_id", "=", T_METH.Text.Trim(), "AND", "tin_inactive", "=", 0}) Then
                    Exit Sub
                End If

                ' The four account ids are quoted, escaped and joined by commas, for example
                ' 'A1','A2','A3','A4'. They are passed together with the receipt currency from
                ' T_AMT_PRICIPAL.T_2.
                If MyDisallowMultiCurrency(Enum_People.Cus, T_AMT_PRICIPAL.T_2.Text.Trim, "'" & SqlText(T_ACC.Text.Trim) & "','" & SqlText(T_INTEREST.Text.Trim) & "','" & SqlText(T_PENALTY.Text.Trim) & "','" & SqlText(T_ROUNDING.Text.Trim) & "'") Then
                    Exit Sub
                End If


                ' A new receipt gets its id from DORVOLIO_FUN_PREFIX_CUSTOM. The call with P3 0
                ' yields a candidate that is checked against dorvolio_ar_py, and save stops if it
                ' already exists. The call with P3 1 supplies the id that is stored.
                Dim PYID As String
                If T_ID.Text.Trim = "" Then
                    PYID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 0)
                    If Exist("dorvolio_ar_py", "var_id", New Object() {"var_id", "=", PYID}, New String() {"payment", PYID}, True) Then
                        Exit Sub
                    End If
                    PYID = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", Me.C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 1)
                Else
                    ' A receipt that already has an id keeps it. The insert block below is skipped
                    ' for it.
                    PYID = T_ID.Text.Trim()
                End If

                'calculate rate amt_interest
                Dim Amt_interest As Double = ToDouble(AmtInterestCls * Param(4), P_DEC_AMT_FUN)
                ' Each functional amount is the entered amount times the rate in Param(4), at
                ' P_DEC_AMT_FUN decimals. A principal of 100 at rate 4100 gives 410000. ncpnl
                ' repeats the principal product and fills both dou_funnet and dou_funar.
                Dim Amt_pricipal As Double = ToDouble(AmtPayCls * Param(4), P_DEC_AMT_FUN)
                Dim Amt_penalty As Double = ToDouble(AmtPaneltyCls * Param(4), P_DEC_AMT_FUN)
                Dim Amt_Rounding As Double = ToDouble(AmtRoundCls * Param(4), P_DEC_AMT_FUN)
                Dim ncpnl As Double = ToDouble(AmtPayCls * Param(4), P_DEC_AMT_FUN)
                ' Rows are only written when T_ID is empty, meaning a new receipt. With an
                ' existing T_ID the success message below still appears and the dialog returns OK
                ' without any write.
                If T_ID.Text.Trim = "" Then
                    ' Takes the highest int_sdid already stored in dorvolio_ar_py_sd for this
                    ' invoice, or 0 if there is none. The value is stored in the header as it is.
                    Dim COU As Integer = GetTable("dorvolio_ar_py_sd T1", "COALESCE(MAX(T1.int_sdid), 0)", Nothing, New Object() {"var_id", "=", Param(0)}, Nothing, Nothing)(0)(0)
                    ' Header totals keep amt + app = net. With principal 100, interest 10, net
                    ' penalty 30 and rounding 0: dou_amt 140, dou_app −40, dou_net 100. The
                    ' dou_fun columns repeat this with the rate-converted amounts, and int_sdline
                    ' records which instalment line was paid.
                    Call InsertTable("dorvolio_ar_py",
                                 "var_id", PYID,
                                 "var_type", "Apply to Sale Invoice",
                                 "var_accid", T_ACC.Text.Trim(),
                                 "var_cusid", Param(2),
                                 "var_claid", T_CLA.Text.Trim(),
                                 "var_ref", T_REF.Text.Trim(),
                                 "var_desc", T_DESC.Text.Trim(),
                                 "var_pmttype", T_METH.Text.Trim(),
                                 "var_pmtref", T_PMT_REF.Text.Trim(),
                                 "var_prefix", Me.C_PREFIX.SelectedValue,
                                 "var_create", UID,
                                 "dat_create", Now,
                                 "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                 "tin_paid_sd", 1,
                                 "dou_disc", 0,
                                 "dou_app", -ToDouble(AmtInterestCls + AmtPaneltyCls + AmtRoundCls, P_DEC_AMT_FOR),
                                 "dou_amt", ToDouble(AmtInterestCls + AmtPaneltyCls + AmtPayCls + AmtRoundCls, P_DEC_AMT_FOR),
                                 "dou_net", AmtPayCls,
                                 "tin_paid", 0,
                                 "var_cur", Param(3),
                                 "dou_rate", Param(4),
                                 "dou_funapp", -ToDouble(Amt_interest + Amt_penalty + Amt_Rounding, P_DEC_AMT_FOR),
                                 "dou_fundisc", 0,
                                 "dou_funamt", ToDouble(Amt_interest + Amt_penalty + Amt_pricipal + Amt_Rounding, P_DEC_AMT_FOR),
                                 "dou_funnet", ncpnl,
                                 "dou_funar", ncpnl,
                                 "int_sdid", COU,
                                 "int_sdline", ToDouble(T_NUM.T_1.Text.Trim, 0),
                                 "var_empid", T_EMP.Text.Trim())

                    'dorvolio_ar_py_det 
                    Call InsertTable("dorvolio_ar_py_det",
                                 "var_id", PYID,
                                 "int_line", 1,
                                 "var_docid", Param(0),
                                 "var_claid", T_CLA.Text.Trim(),
                                 "var_desc", T_DESC.Text.Trim(),
                                 "dou_app", -ToDouble(AmtInterestCls + AmtPaneltyCls + AmtRoundCls, P_DEC_AMT_FOR),
                                 "dou_disc", 0,
                                 "dou_amt", ToDouble(AmtInterestCls + AmtPaneltyCls + AmtPayCls + AmtRoundCls, P_DEC_AMT_FOR),
                                 "dou_funapp", -ToDouble(Amt_interest + Amt_penalty + Amt_Rounding, P_DEC_AMT_FOR),
                                 "dou_fundisc", 0,
                                 "dou_funamt", ToDouble(Amt_interest + Amt_penalty + Amt_pricipal + Amt_Rounding, P_DEC_AMT_FOR))

                    'INTEREST
                    If AmtInterestCls <> 0 Then
                        ' Interest, penalty and rounding each get an application row against their
                        ' GL account, with the negative amount, only when that amount is non-zero.
                        ' int_line is fixed at 1, 2 or 3, so the stored line numbers can skip
                        ' values.
                        Call InsertTable("dorvolio_ar_py_app",
                             "var_id", PYID,
                             "int_line", 1,
                             "var_num", Param(0),
                             "var_doctype", "Apply to GL Account",
                             "var_docid", T_INTEREST.Text.Trim(),
                             "var_claid", T_CLA.Text.Trim(),
                             "var_desc", "Interest",
                             "dou_app", -AmtInterestCls,
                             "dou_funapp", -Amt_interest)
                    End If
                    'PENALTY
                    If AmtPaneltyCls <> 0 Then
                        ' The penalty row carries the net amount after the waiver, not the entered
                        ' penalty.
                        Call InsertTable("dorvolio_ar_py_app",
                             "var_id", PYID,
                             "int_line", 2,
                             "var_num", Param(0),
                             "var_doctype", "Apply to GL Account",
                             "var_docid", T_PENALTY.Text.Trim(),
                             "var_claid", T_CLA.Text.Trim(),
                             "var_desc", "Penalty",
                             "dou_app", -AmtPaneltyCls,
                             "dou_funapp", -Amt_penalty)
                    End If
                    'ROUNDING
                    If AmtRoundCls <> 0 Then
                        ' Rounding is included in the header's dou_app and dou_amt above, so this
                        ' row's amount matches its share there.
                        Call InsertTable("dorvolio_ar_py_app",
                             "var_id", PYID,
                             "int_line", 3,
                             "var_num", Param(0),
                             "var_doctype", "Apply to GL Account",
                             "var_docid", T_ROUNDING.Text.Trim(),
                             "var_claid", T_CLA.Text.Trim(),
                             "var_desc", "Rounding",
                             "dou_app", -AmtRoundCls,
                             "dou_funapp", -Amt_Rounding)
                    End If

                    ' Once T_ID holds the new id, a second Save takes the existing-receipt path
                    ' and writes nothing more. The waiver update that follows reads the line's
                    ' current SUM(dou_wave) and writes back that total plus T_AMT_WAVE: 15 + 20 =
                    ' 35.
                    T_ID.Text = PYID

                    ' UPDATE SD WAVE
                    Call UpdateTable("dorvolio_ar_py_sd_det", New Object() {"var_id", "=", Param(0), "AND", "int_line", "=", ToDouble(T_NUM.T_1.Text.Trim, 0)}, "dou_wave", ToDouble(GetTable("dorvolio_ar_py_sd_det", "COALESCE(SUM(dou_wave), 0)", Nothing, {"var_id", "=", Param(0), "AND", "int_line", "=", ToDouble(T_NUM.T_1.Text.Trim, 0)}, Nothing, Nothing)(0)(0)) + ToDouble(T_AMT_WAVE.T_1.Text.Trim, P_DEC_AMT_FOR))

                    ' Runs after the waiver update and only for a new receipt: the instalments'
                    ' paid amounts are worked out again from the schedule's receipts, this one
                    ' included, whether it pays one instalment or (K_PAY) all of them.
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_AR_PY_SD_PAY_ALL", "P1", Param(0), "P2", P_DEC_AMT_FOR, "P3", PYID, "P4", ToDouble(T_AMT_WAVE.T_1.Text.Trim, P_DEC_AMT_FOR))
                End If

                ' Reached after a new insert and also for an existing T_ID. The OK result lets the
                ' caller reload.
                MsgBox("The sale invoice record with id: '" & Param(0) & "' was successfully paid.", vbInformation + vbOKOnly, AppMsg)
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            Loading_Message(, , ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Each browse button opens a CustomClass.DIALOG that runs a lookup procedure with the box's
    ''' current text and "TRUE". On OK the first selected row is copied back: cell 0 is the id and
    ''' cell 1 the name.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_ACC.Click, B_CLA.Click, B_METH.Click, B_INTEREST.Click, B_PENALTY.Click, B_ROUNDING.Click, B_EMP.Click
        If sender Is Me.B_ACC Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(Me.T_ACC.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        Me.T_ACC.Text = .Cells(0).Value
                        Me.T_ACC_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        ElseIf sender Is Me.B_INTEREST Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(Me.T_INTEREST.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        Me.T_INTEREST.Text = .Cells(0).Value
                        Me.T_INTEREST_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        ElseIf sender Is Me.B_PENALTY Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(Me.T_PENALTY.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        Me.T_PENALTY.Text = .Cells(0).Value
                        Me.T_PENALTY_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        ElseIf sender Is Me.B_ROUNDING Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(Me.T_ROUNDING.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        Me.T_ROUNDING.Text = .Cells(0).Value
                        Me.T_ROUNDING_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        ElseIf sender Is Me.B_METH Then
            ' The payment method has no name box, so only cell 0 is copied.
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                .Pro_Param.Add(Me.T_METH.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        Me.T_METH.Text = .Cells(0).Value

                    End With
                End If
            End With
        ElseIf sender Is Me.B_EMP Then
            ' The employee lookup takes an extra "FALSE" parameter. Here the result is read from
            ' .DialogResult after ShowDialog returns rather than from ShowDialog's return value.
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                .Pro_Param.Add(Me.T_EMP.Text.Trim)
                .Pro_Param.Add("TRUE")
                .Pro_Param.Add("FALSE")
                .ShowDialog()
                If .DialogResult = System.Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        Me.T_EMP.Text = .Cells(0).Value
                        Me.T_EMP_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        ElseIf sender Is Me.B_CLA Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                .Pro_Param.Add(Me.T_CLA.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    With .dgv.SelectedRows(0)
                        Me.T_CLA.Text = .Cells(0).Value
                        Me.T_CLA_NAME.Text = .Cells(1).Value
                    End With
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Enter in a code box opens an inline lookup instead of a modal dialog. Other keys pass
    ''' through untouched.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_CLA.KeyPress, T_ACC.KeyPress, T_METH.KeyPress, T_INTEREST.KeyPress, T_PENALTY.KeyPress, T_ROUNDING.KeyPress, T_EMP.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then

                ' TopLevel False lets the SHOW form be added to this form's Controls, where it is
                ' placed just below the box that opened it. With sender.Left at 120 and
                ' T_DESC.Right at 600, the popup is 480 wide.
                Dim F As New CustomClass.SHOW
                With F
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom Or AnchorStyles.Top

                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.T_DESC.Right - sender.Left


                    Dim DGV As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    ' A new form is created on every Enter, so these handlers are attached to that
                    ' instance only. Closing it raises Temp_Form_Closing, which returns focus to
                    ' the box that opened it.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown

                    ' CTRL must be set before the popup is shown, because the double-click, key
                    ' and closing handlers decide which box to fill from it.
                    If sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim())
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_INTEREST Then
                        CTRL = CTRL_KEYPRESS.T_INTEREST
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_INTEREST.Text.Trim())
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_PENALTY Then
                        CTRL = CTRL_KEYPRESS.T_PENALTY
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_PENALTY.Text.Trim())
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_ROUNDING Then
                        CTRL = CTRL_KEYPRESS.T_ROUNDING
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ROUNDING.Text.Trim())
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_METH Then
                        CTRL = CTRL_KEYPRESS.T_METH
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(T_METH.Text.Trim())
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_EMP Then
                        CTRL = CTRL_KEYPRESS.T_EMP
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(T_EMP.Text.Trim())
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("FALSE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim())
                        .Pro_Param.Add("TRUE")
                    End If

                    Controls.Add(F)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' The grid is counted after Show. With no rows the popup closes and an info
                    ' message appears. With exactly one row it is copied at once, as if
                    ' double-clicked.
                    Select Case .DGV.RowCount
                        Case 0 'hide form if nodata
                            .Close()
                            Loading_Message(MSG_TYPE.Info, MSG_KEY.NO_DATA) 'no matching records
                        Case 1 'if one data then autofill..
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If

        Catch ex As Exception
            Loading_Message(, , ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving any amount box, its text is rewritten at P_DEC_AMT_FOR decimals. The sender is
    ''' cast to TextBox.
    ''' </summary>
    Public Sub MyLeave(sender As Object, e As EventArgs) Handles T_AMT_INTEREST.MyLeave, T_AMT_PRICIPAL.MyLeave, T_AMT_PENALTY.MyLeave, T_AMT_ROUNDING.MyLeave, T_AMT_WAVE.MyLeave
        Dim Box As TextBox = TryCast(sender, TextBox)
        Box.Text = ToDoubleFormat(Box.Text, P_DEC_AMT_FOR)
    End Sub


    ''' <summary>
    ''' Only a key in T_NUM's inner T_1 box reloads the amounts, for the typed line number. A key in
    ''' any amount box just recomputes the total.
    ''' </summary>
    Public Sub T_NUM_MyKeyUp(sender As Object, e As KeyEventArgs) Handles T_AMT_INTEREST.MyKeyUp, T_AMT_PRICIPAL.MyKeyUp, T_AMT_PENALTY.MyKeyUp, T_NUM.MyKeyUp, T_AMT_ROUNDING.MyKeyUp, T_AMT_WAVE.MyKeyUp
        If sender Is Me.T_NUM.T_1 Then
            Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AR-PY-SD", "P2", ToDouble(T_NUM.T_1.Text.Trim, 0) & ";" & Param(2) & ";" & D_DATE.Value.Date.ToString("yyyy-MM-dd"), "P3", Param(0))
            Dim C_PRINCIPAL As Double, C_INTEREST As Double, C_PENALTY As Double, C_ROUNDING As Double
            Dim COU As Integer = ds.Tables(2).Rows.Count
            If COU > 0 Then
                Dim dr As DataRow = ds.Tables(2).Rows(COU - 1)
                C_PRINCIPAL = ToDouble(dr("C_PRINCIPAL"), P_DEC_AMT_FOR)
                C_INTEREST = ToDouble(dr("C_INTEREST"), P_DEC_AMT_FOR)
                C_PENALTY = ToDouble(dr("C_PENALTY"), P_DEC_AMT_FOR)
                C_ROUNDING = ToDouble(dr("C_ROUNDING"), P_DEC_AMT_FOR)
            End If
            Me.T_AMT_PRICIPAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL, P_DEC_AMT_FOR)
            Me.T_AMT_INTEREST.T_1.Text = ToDoubleFormat(C_INTEREST, P_DEC_AMT_FOR)
            Me.T_AMT_PENALTY.T_1.Text = ToDoubleFormat(C_PENALTY, P_DEC_AMT_FOR)
            Me.T_AMT_ROUNDING.T_1.Text = ToDoubleFormat(C_ROUNDING, P_DEC_AMT_FOR)
            ' After a reload the total subtracts the waiver: 100 + 10 + 30 + 0 − 20 = 120.
            Me.T_AMT_TOTAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL + C_INTEREST + C_PENALTY + C_ROUNDING - ToDouble(T_AMT_WAVE.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        Else
            T_AMT_TOTAL.T_1.Text = ToDoubleFormat(ToDouble(T_AMT_PRICIPAL.T_1.Text, P_DEC_AMT_FOR) +
                                                  ToDouble(T_AMT_INTEREST.T_1.Text, P_DEC_AMT_FOR) +
                                                  ToDouble(T_AMT_PENALTY.T_1.Text, P_DEC_AMT_FOR) +
                                                  ToDouble(Me.T_AMT_ROUNDING.T_1.Text, P_DEC_AMT_FOR) -
                                                  ToDouble(T_AMT_WAVE.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        End If
    End Sub

    Public Sub K_PAY_CheckedChanged(sender As Object, e As EventArgs) Handles K_PAY.CheckedChanged
        ' Acts only when the check box has focus, that is, when the user clicks it. A Checked
        ' value set from code changes nothing here.
        If K_PAY.Focused Then
            If Me.K_PAY.Checked Then
                ' Checking uses the "AR-PY-SD1" variant and reads table 0. Both branches take the
                ' line number from T_NUM.Tag, not from the text box, because the text is cleared
                ' while K_PAY is on.
                Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AR-PY-SD1", "P2", ToDouble(T_NUM.Tag, 0) & ";" & Param(2) & ";" & D_DATE.Value.Date.ToString("yyyy-MM-dd"), "P3", Param(0))
                Dim C_PRINCIPAL As Double, C_INTEREST As Double, C_PENALTY As Double, C_ROUNDING As Double
                Dim COU As Integer = ds.Tables(0).Rows.Count
                If COU > 0 Then
                    Dim dr As DataRow = ds.Tables(0).Rows(COU - 1)
                    C_PRINCIPAL = ToDouble(dr("C_PRINCIPAL"), P_DEC_AMT_FOR)
                    C_INTEREST = ToDouble(dr("C_INTEREST"), P_DEC_AMT_FOR)
                    C_PENALTY = ToDouble(dr("C_PENALTY"), P_DEC_AMT_FOR)
                    C_ROUNDING = ToDouble(dr("C_ROUNDING"), P_DEC_AMT_FOR)
                End If
                ' With all lines paid, no single line number applies. The principal is locked to
                ' the loaded figure.
                Me.T_NUM.T_1.Text = ""
                Me.T_AMT_PRICIPAL.CustomTextBoxReadOnly = True
                Me.T_AMT_PRICIPAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL, P_DEC_AMT_FOR)
                Me.T_AMT_INTEREST.T_1.Text = ToDoubleFormat(C_INTEREST, P_DEC_AMT_FOR)
                Me.T_AMT_PENALTY.T_1.Text = ToDoubleFormat(C_PENALTY, P_DEC_AMT_FOR)
                Me.T_AMT_ROUNDING.T_1.Text = ToDoubleFormat(C_ROUNDING, P_DEC_AMT_FOR)
                Me.T_AMT_TOTAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL + C_INTEREST + C_PENALTY + C_ROUNDING - ToDouble(T_AMT_WAVE.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            Else
                ' Unchecking goes back to the single-line "AR-PY-SD" query on table 2. The line
                ' number from T_NUM.Tag is put back into the text box, and the principal becomes
                ' editable again.
                Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_REFUND_DEF", "P1", "AR-PY-SD", "P2", ToDouble(T_NUM.Tag, 0) & ";" & Param(2) & ";" & D_DATE.Value.Date.ToString("yyyy-MM-dd"), "P3", Param(0))
                Dim COU As Integer = ds.Tables(2).Rows.Count
                Dim C_PRINCIPAL As Double, C_INTEREST As Double, C_PENALTY As Double, C_ROUNDING As Double
                If COU > 0 Then
                    Dim dr As DataRow = ds.Tables(2).Rows(COU - 1)
                    C_PRINCIPAL = ToDouble(dr("C_PRINCIPAL"), P_DEC_AMT_FOR)
                    C_INTEREST = ToDouble(dr("C_INTEREST"), P_DEC_AMT_FOR)
                    C_PENALTY = ToDouble(dr("C_PENALTY"), P_DEC_AMT_FOR)
                    C_ROUNDING = ToDouble(dr("C_ROUNDING"), P_DEC_AMT_FOR)
                End If
                Me.T_NUM.T_1.Text = NullOK(Me.T_NUM.Tag)
                Me.T_AMT_PRICIPAL.CustomTextBoxReadOnly = False
                Me.T_AMT_PRICIPAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL, P_DEC_AMT_FOR)
                Me.T_AMT_INTEREST.T_1.Text = ToDoubleFormat(C_INTEREST, P_DEC_AMT_FOR)
                Me.T_AMT_PENALTY.T_1.Text = ToDoubleFormat(C_PENALTY, P_DEC_AMT_FOR)
                Me.T_AMT_ROUNDING.T_1.Text = ToDoubleFormat(C_ROUNDING, P_DEC_AMT_FOR)
                Me.T_AMT_TOTAL.T_1.Text = ToDoubleFormat(C_PRINCIPAL + C_INTEREST + C_PENALTY + C_ROUNDING - ToDouble(T_AMT_WAVE.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            End If
        End If
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on a header cell have an index of −1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Runs whenever the popup closes: after a pick, after an empty result, or when the user closes
    ''' it. Focus goes back to the box recorded in CTRL.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ACC
                Me.T_ACC.Focus()
            Case CTRL_KEYPRESS.T_INTEREST
                Me.T_INTEREST.Focus()
            Case CTRL_KEYPRESS.T_PENALTY
                Me.T_PENALTY.Focus()
            Case CTRL_KEYPRESS.T_ROUNDING
                Me.T_ROUNDING.Focus()
            Case CTRL_KEYPRESS.T_METH
                Me.T_METH.Focus()
            Case CTRL_KEYPRESS.T_EMP
                Me.T_EMP.Focus()
            Case CTRL_KEYPRESS.T_CLA
                Me.T_CLA.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Finds the popup by the control name "SHOW" and copies the first selected row into the boxes
    ''' chosen by CTRL. Closing the popup then raises Temp_Form_Closing. With no selected row
    ''' nothing is copied and the popup stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim F As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            With DGV.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_ACC
                        Me.T_ACC.Text = .Cells(0).Value
                        Me.T_ACC_NAME.Text = .Cells(1).Value
                        F.Close()
                    Case CTRL_KEYPRESS.T_INTEREST
                        Me.T_INTEREST.Text = .Cells(0).Value
                        Me.T_INTEREST_NAME.Text = .Cells(1).Value
                        F.Close()
                    Case CTRL_KEYPRESS.T_PENALTY
                        Me.T_PENALTY.Text = .Cells(0).Value
                        Me.T_PENALTY_NAME.Text = .Cells(1).Value
                        F.Close()
                    Case CTRL_KEYPRESS.T_ROUNDING
                        Me.T_ROUNDING.Text = .Cells(0).Value
                        Me.T_ROUNDING_NAME.Text = .Cells(1).Value
                        F.Close()
                    ' As with the browse button, the payment method only takes its id from cell 0.
                    Case CTRL_KEYPRESS.T_METH
                        Me.T_METH.Text = .Cells(0).Value
                        F.Close()
                    Case CTRL_KEYPRESS.T_EMP
                        Me.T_EMP.Text = .Cells(0).Value
                        Me.T_EMP_NAME.Text = .Cells(1).Value
                        F.Close()
                    Case CTRL_KEYPRESS.T_CLA
                        Me.T_CLA.Text = .Cells(0).Value
                        Me.T_CLA_NAME.Text = .Cells(1).Value
                        F.Close()
                End Select
            End With
        End If
    End Sub
End Class
