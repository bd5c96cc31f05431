' Maintains the payment-term lines of one parent record, keyed by Param(0), in a MySQL table,
' using an entry panel for new lines and an editable grid for existing ones. MyLoadData fills the
' grid from the table. Save either inserts one line from the entry controls or, once a grid cell
' has changed, rewrites every grid row through the shared adapter Da(0) and the data set Ds.
' Picker columns are edited through a button in the grid that opens a small embedded list form or
' a modal dialog. DoubleClick_KeyPress writes the chosen value back, using the CTRL field set when
' the picker opened. The Edited flag links CellValueChanged to Save, and MyLoadData resets it
' after every reload.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule
Public Class MT_PMT_TERM_SD
#Region "Control KeyPress"
    ''' <summary>
    ''' Tags which grid column the open list picker is feeding. ButtonInGrid_Click sets it and
    ''' DoubleClick_KeyPress reads it to pick the target cell; T_ONE_TIME is the value used for the
    ''' Type column.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ONE_TIME = 0
        T_CALCULATION_TYPE = 1
        T_INSTALLMENT_PERIOD = 2
        T_INTEREST_METHOD = 3
        T_PAYMENT_TYPE = 4
    End Enum
    ''' <summary>
    ''' Holds the picker target between opening a list form and the user's choice; opening another
    ''' picker overwrites it, so it always refers to the most recently opened list.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
#End Region
    ''' <summary>
    ''' True once any grid data cell has changed since the last load or New; Save uses it to choose
    ''' between rewriting the grid and inserting from the entry controls.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Save clears the first table of Ds, refills it from the grid and hands it to Da(0) for the
    ''' write.
    ''' </summary>
    Dim Da() As MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' The grid's own button, declared WithEvents so ButtonInGrid_Click can handle its Click; it is
    ''' taken from DGV.att_Button in the constructor.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Builds the grid layout and loads the combo lists once; data rows come later, from MyLoadData
    ''' on Load.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BTN_GRID = DGV.att_Button

        ' Starts empty; the caller must put the var_id in Param(0) before the form loads, since
        ' every query and write filters on it.
        Param = New List(Of Object)
        ' Column names act as keys everywhere below, and their order sets the indices used by
        ' ShowButtonIndex and the number formats: 0 Line, 2 Type, 3 Installment Period, 4 term, 5
        ' Payment Type, 6 Payment, 7 Next Payment Date, 8 rate, 9 method, 10 calculation type. The
        ' order must also match the select list in MyLoadData, because rows are added
        ' positionally.
        Call GridHeader(DGV, {"Line", "Description", "Type", "Installment Period", "No. of Period (Term)", "Payment Type", "Payment (Amount or %)", "Next Payment Date", "Interest Rate (p.a)", "Interest Accrual Method", "Payment Calculation Type"}, {1, 25, 10, 15, 12, 12, 15, 12, 12, 16, 16})
        ' Only the display position moves; the column keeps index 10, so ShowButtonIndex still
        ' refers to it as 10.
        DGV.Columns("Payment Calculation Type").DisplayIndex = 3
        DGV.Columns("Line").Visible = False
        ' Picker columns are read-only so they change only through the grid button; Description,
        ' term and interest rate are typed directly.
        Call GridCellReadOnly(True, DGV, New String() {"Type", "Installment Period", "Next Payment Date", "Payment Type", "Payment (Amount or %)", "Interest Accrual Method", "Payment Calculation Type"})
        ' Sorting is off, so rows stay in the int_id order in which MyLoadData loads them.
        DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)
        DGV.ShowButton = True
        ' Indices of the columns that show the picker button; DGV_CellEnter narrows this for each
        ' row.
        DGV.ShowButtonIndex = {2, 3, 5, 6, 7, 9, 10}
        ' Column 4 (term) is shown as a whole number and column 8 (interest rate) with six
        ' decimals.
        DGV.IsNumberIntegerFormatIndex = {"N0"}
        DGV.IsNumberIntegerIndex = {4}
        DGV.IsNumberDoubleFormatIndex = {"N6"}
        DGV.IsNumberDoubleIndex = {8}

        'SELECT TABLE FROM INDEX
        Dim DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_sys_type", "var_id, var_name AS `Installment Period`", "var_id, int_sortor", {"var_id", "IN", New String() {"SCHEDULE", "SCHEDULE_START"}}, Nothing, Nothing)

        'Installment Period
        DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                    ' One query returns both lists, and rows are split
                                                    ' by var_id: SCHEDULE names feed the installment
                                                    ' period box and SCHEDULE_START names feed the
                                                    ' next-payment unit box. Item(1) is the aliased
                                                    ' var_name.
                                                    If r.Item("var_id") = "SCHEDULE" Then
                                                        C_PERIOD.Items.Add(r.Item(1))
                                                    Else
                                                        C_PMT_START.Items.Add(r.Item(1))
                                                    End If
                                                End Sub)
        ' Only Da(0) is used later, to write grid edits back to dorvolio_mt_pmt_term_sd.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_pmt_term_sd"}, "MT_PMT_TERM_SD", {"var_id = @var_id AND int_id = @int_id"}, Ds)
    End Sub
    ''' <summary>
    ''' Reloads the grid from scratch for the var_id in Param(0), ordered by int_id.
    ''' </summary>
    Sub MyLoadData()
        DGV.Rows.Clear()
        ' The eleven select expressions map one-to-one onto the grid columns. Payment is rebuilt
        ' as "amount unit": dou_type_per 12.5 with var_amt_per '%' gives "12.50 %", and with an
        ' empty var_amt_per gives "12.50 " with a trailing space. MySQL compares '' as 0, so a
        ' zero amount shows as a blank cell. Next Payment Date is "count unit", or blank when
        ' int_period_num is 0. Save splits both strings on the space.
        Dim DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_mt_pmt_term_sd T1", "COALESCE(T1.int_id, 0), COALESCE(T1.var_desc, ''), COALESCE(T1.var_term_type, ''), COALESCE(T1.var_period, ''), COALESCE(T1.int_term, 0), COALESCE(T1.var_type, ''), IF(COALESCE(T1.dou_type_per, 0) = '', '', CONCAT(FORMAT(COALESCE(T1.dou_type_per, 0), 2), ' ', COALESCE(T1.var_amt_per, ''))), IF(COALESCE(T1.int_period_num, 0) = 0, '', CONCAT(COALESCE(T1.int_period_num, 0), ' ', COALESCE(T1.var_period_type, ''))), COALESCE(T1.dou_rate_per, 0), COALESCE(T1.var_method, ''), COALESCE(T1.var_cal_type, '')", "T1.int_id", {"T1.var_id", "=", Param(0)}, Nothing, Nothing)
        DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV.Rows.Add(r.ItemArray))
        ' Filling the grid is no edit (Mono raises CellValueChanged for rows added with values).
        Edited = False
    End Sub

    ''' <summary>
    ''' Sets the icon and menu, moves the form to the top edge and fills the grid; Param(0) must
    ''' already be set.
    ''' </summary>
    Sub AR_IN_SCH_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call MyIcon(Me)
        Call MyOverFlowMenuStrip(MAIN)
        Me.Top = 0

        Call MyLoadData()
    End Sub

    ''' <summary>
    ''' Keeps the entry panel consistent with the chosen type, period and payment type by clearing,
    ''' enabling or locking the controls that depend on them.
    ''' </summary>
    Sub C_TYPE_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_TYPE.SelectedIndexChanged, C_PMT_TYPE_1.SelectedIndexChanged, C_PERIOD.SelectedIndexChanged
        Dim s As String
        If sender Is C_TYPE Then
            s = C_TYPE.Text.Trim.ToUpper
            Select Case s
                Case "ONE-TIME"
                    ' A one-time line has a single payment. The term is set to 1, and the period,
                    ' term, method and calculation type controls are locked, while the payment
                    ' fields stay open.
                    Call ClearCtrl({T_TERM, T_PMT_START, C_PMT_START, C_PMT_TYPE_1, C_PMT_TYPE_2, T_PMT_TYPE, C_PERIOD, C_CAL_TYPE}, False)
                    C_METH.SelectedIndex = 0
                    T_TERM.Text = 1
                    Call EnableCtrl(False, {C_METH, C_PERIOD, T_TERM, C_CAL_TYPE})
                    Call EnableCtrl(True, {C_PMT_START, T_PMT_START, C_PMT_TYPE_1, C_PMT_TYPE_2, T_PMT_TYPE})
                Case "RECURRING"
                    ' Switching to recurring clears only the payment fields and term, keeps any
                    ' period, method or calculation type already chosen, and unlocks everything.
                    Call ClearCtrl({T_TERM, T_PMT_START, C_PMT_START, C_PMT_TYPE_1, C_PMT_TYPE_2, T_PMT_TYPE}, False)
                    Call EnableCtrl(True, {C_METH, C_PERIOD, T_TERM, C_CAL_TYPE, C_PMT_START, T_PMT_START, C_PMT_TYPE_1, C_PMT_TYPE_2, T_PMT_TYPE})
            End Select
        ElseIf sender Is C_PERIOD Then
            s = C_PERIOD.Text.Trim
            Select Case s
                ' A daily period forces the interest method to its first item; the method box
                ' stays enabled, so it can still be changed afterwards.
                Case "Daily"
                    C_METH.SelectedIndex = 0
            End Select
        ElseIf sender Is C_PMT_TYPE_1 Then
            ' Remaining Balance needs no amount or next payment date, so those controls are
            ' emptied and locked, and Save skips their checks for such a line.
            If C_PMT_TYPE_1.Text.Trim.ToUpper = "REMAINING BALANCE" Then
                Call ClearCtrl({T_PMT_START, C_PMT_START, C_PMT_TYPE_2, T_PMT_TYPE}, False)
                C_PMT_START.Text = ""
                C_PMT_TYPE_2.Text = ""
                Call EnableCtrl(False, {T_PMT_START, C_PMT_START, C_PMT_TYPE_2, T_PMT_TYPE})
            Else
                Call EnableCtrl(True, {T_PMT_START, C_PMT_START, C_PMT_TYPE_2, T_PMT_TYPE})
            End If
        End If

    End Sub
    ''' <summary>
    ''' One handler for all four menu items, told apart by sender.
    ''' </summary>
    Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            ' Resetting Edited here means that a later Save without grid changes takes the insert
            ' path.
            Call ClearCtrl({T_DESC, C_TYPE, C_PERIOD, C_METH, C_PMT_START, T_PMT_START, C_PMT_TYPE_1, C_PMT_TYPE_2, T_PMT_TYPE, T_TERM, T_INTEREST}, True)
            Edited = False
        ElseIf sender Is M_SAVE Then

            ' EndEdit commits a cell still in edit mode so its CellValueChanged has set Edited
            ' before the check below; Select returns focus to the grid.
            DGV.EndEdit()
            DGV.Select()
            ' A changed grid takes priority. On this path the entry controls are ignored, and
            ' M_NEW clears them afterwards.
            If Edited Then
                ' At most one row may be Remaining Balance; two or more stop the save without
                ' moving to any cell.
                If DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) NullOK(r.Cells("Payment Type").Value).ToUpper = "REMAINING BALANCE").Count > 1 Then
                    MsgBox("You cannot create multiple installment period.", vbExclamation + vbOKOnly, AppMsg)
                    Exit Sub
                ElseIf Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Payment Calculation Type").Value).Trim.ToUpper = "" And NullOK(r.Cells("Type").Value).ToUpper = "RECURRING" Select r.Cells("Payment Calculation Type")).FirstOrDefault) Then
                    MsgBox("The payment calculation type cannot be blank. Please specify a payment calculation type.", vbExclamation + vbOKOnly, AppMsg)
                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Payment Calculation Type").Value).Trim.ToUpper = "" And NullOK(r.Cells("Type").Value).ToUpper = "RECURRING" Select r.Cells("Payment Calculation Type")).FirstOrDefault
                    ' Clearing DialogResult keeps the form open if it was shown modally.
                    DialogResult = DialogResult.None
                    Exit Sub
                ElseIf Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Installment Period").Value).Trim.ToUpper = "" And NullOK(r.Cells("Type").Value).ToUpper = "RECURRING" Select r.Cells("Installment Period")).FirstOrDefault) Then
                    MsgBox("The installment period cannot be blank. Please specify an installment period.", vbExclamation + vbOKOnly, AppMsg)
                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Installment Period").Value).Trim.ToUpper = "" And NullOK(r.Cells("Type").Value).ToUpper = "RECURRING" Select r.Cells("Installment Period")).FirstOrDefault
                    DialogResult = DialogResult.None
                    Exit Sub
                ElseIf Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where Not NullOK(r.Cells("Installment Period").Value).Trim.ToUpper = "" And ToDouble(r.Cells("No. of Period (Term)").Value, 0) <= 0 Select r.Cells("No. of Period (Term)")).FirstOrDefault) Then
                    MsgBox("The term cannot be zero or negative.", vbExclamation + vbOKOnly, AppMsg)
                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where Not NullOK(r.Cells("Installment Period").Value).Trim.ToUpper = "" And ToDouble(r.Cells("No. of Period (Term)").Value, 0) <= 0 Select r.Cells("No. of Period (Term)")).FirstOrDefault
                    DialogResult = DialogResult.None
                    Exit Sub
                ElseIf Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Payment Type").Value).Trim.ToUpper = "" Select r.Cells("Payment Type")).FirstOrDefault) Then
                    MsgBox("The payment type cannot be blank. Please specify a payment type.", vbExclamation + vbOKOnly, AppMsg)
                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Payment Type").Value).Trim.ToUpper = "" Select r.Cells("Payment Type")).FirstOrDefault
                    DialogResult = DialogResult.None
                    Exit Sub
                ElseIf Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Payment (Amount or %)").Value).Trim.ToUpper = "" And Not NullOK(r.Cells("Payment Type").Value).ToUpper = "REMAINING BALANCE" Select r.Cells("Payment (Amount or %)")).FirstOrDefault) Then
                    MsgBox("The payment (amount or %) cannot be blank. Please specify a payment (amount or %).", vbExclamation + vbOKOnly, AppMsg)
                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Payment (Amount or %)").Value).Trim.ToUpper = "" And Not NullOK(r.Cells("Payment Type").Value).ToUpper = "REMAINING BALANCE" Select r.Cells("Payment (Amount or %)")).FirstOrDefault
                    DialogResult = DialogResult.None
                    Exit Sub
                ElseIf Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Next Payment Date").Value).Trim.ToUpper = "" And Not NullOK(r.Cells("Payment Type").Value).ToUpper = "REMAINING BALANCE" Select r.Cells("Next Payment Date")).FirstOrDefault) Then
                    MsgBox("The next payment date cannot be blank. Please specify a next payment date.", vbExclamation + vbOKOnly, AppMsg)
                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("Next Payment Date").Value).Trim.ToUpper = "" And Not NullOK(r.Cells("Payment Type").Value).ToUpper = "REMAINING BALANCE" Select r.Cells("Next Payment Date")).FirstOrDefault
                    DialogResult = DialogResult.None
                    Exit Sub
                ElseIf Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where ToDouble(r.Cells("Interest Rate (p.a)").Value, 6) < 0 Select r.Cells("Interest Rate (p.a)")).FirstOrDefault) Then
                    MsgBox("The interest rate cannot be negative.", vbExclamation + vbOKOnly, AppMsg)
                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where ToDouble(r.Cells("Interest Rate (p.a)").Value, 6) < 0 Select r.Cells("Interest Rate (p.a)")).FirstOrDefault
                    DialogResult = DialogResult.None
                    Exit Sub
                Else
                    ' The table is emptied and every grid row is added back, so the whole grid is
                    ' written each time, not only the edited rows.
                    Ds.Tables.Item(0).Rows.Clear()
                    DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                         ' Splitting on the space undoes the formatting from
                                                                         ' MyLoadData. "3 U" gives {"3","U"}: 3 becomes
                                                                         ' int_period_num and U becomes var_period_type. A
                                                                         ' blank cell splits into one empty element, so the
                                                                         ' unit falls back to "". A blank payment cell also
                                                                         ' gives one element, so var_amt_per receives 0,
                                                                         ' while "12.50 " gives a second element "".
                                                                         Dim PERIOD() As String = NullOK(r.Cells("Next Payment Date").Value).Split(" "c)
                                                                         Dim PAYMENT() As String = NullOK(r.Cells("Payment (Amount or %)").Value).Split(" "c)
                                                                         ' The values are positional and must keep the column
                                                                         ' order of the table behind Da(0). The sequence
                                                                         ' mirrors the field list used by InsertTable:
                                                                         ' var_id, int_id, var_period, var_period_type,
                                                                         ' var_method, var_type, var_desc, dou_type_per,
                                                                         ' dou_rate_per, int_term, int_period_num,
                                                                         ' var_amt_per, var_cal_type, tin_cal_basic,
                                                                         ' var_term_type.
                                                                         Ds.Tables(0).Rows.Add(Param(0),
                                                                                               r.Cells("Line").Value,
                                                                                               NullOK(r.Cells("Installment Period").Value),
                                                                                               If(PERIOD.Length > 1, PERIOD(1), ""),
                                                                                               NullOK(r.Cells("Interest Accrual Method").Value),
                                                                                               NullOK(r.Cells("Payment Type").Value),
                                                                                               NullOK(r.Cells("Description").Value),
                                                                                               If(PAYMENT.Length > 0, ToDouble(PAYMENT(0), 2), 0),
                                                                                               ToDouble(r.Cells("Interest Rate (p.a)").Value, 6),
                                                                                               ToDouble(r.Cells("No. of Period (Term)").Value, 0),
                                                                                               If(PERIOD.Length > 0, ToDouble(PERIOD(0), 0), 0),
                                                                                               If(PAYMENT.Length > 1, PAYMENT(1), CObj(0)),
                                                                                               NullOK(r.Cells("Payment Calculation Type").Value),
                                                                                               0,
                                                                                               NullOK(r.Cells("Type").Value))
                                                                     End Sub)
                    ' AcceptChanges turns the added rows into unchanged ones, and SetModified then
                    ' marks each as modified. As a result, Update sends UPDATE statements rather
                    ' than INSERTs. This writes only rows that already exist in the table, which
                    ' holds here because every grid row came from MyLoadData.
                    Ds.Tables.Item(0).AcceptChanges()
                    Ds.Tables.Item(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) r.SetModified())
                    ' The command builder derives the UPDATE command from the adapter and must
                    ' exist before Update is called.
                    Dim MCB As New MySqlCommandBuilder(Da(0))
                    Da(0).Update(Ds.Tables.Item(0))
                End If
            Else
                ' On the insert path, an existing Remaining Balance row in the grid blocks adding
                ' any further line, whatever the new line's payment type.
                If IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow) Where NullOK(r.Cells("PAYMENT TYPE").Value).ToUpper = "REMAINING BALANCE").FirstOrDefault) Then
                    ' The numbers are read up front; the next-payment count and the term go into
                    ' Integer variables.
                    Dim PERIOD As Integer = ToDouble(T_PMT_START.Text.Trim, 0)
                    Dim AMOUNT As Double = ToDouble(T_PMT_TYPE.Text.Trim, 6)
                    Dim TERM As Integer = ToDouble(T_TERM.Text.Trim, 0)
                    Dim IR As Double = ToDouble(T_INTEREST.Text.Trim, 6)
                    ' Each failed check below keeps the form open and stops the save before
                    ' anything is written.
                    If InvalidComboBox(C_TYPE, {"Type"}) Then
                        DialogResult = DialogResult.None
                        Exit Sub
                    End If
                    ' Calculation type, period and a positive term are required only for recurring
                    ' lines; a one-time line already has term 1 from the type handler.
                    If C_TYPE.Text.Trim.ToUpper = "RECURRING" Then
                        If InvalidComboBox(C_CAL_TYPE, {"Payment Calculation Type"}) Then
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                        If InvalidComboBox(C_PERIOD, {"Installment Period"}) Then
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                        If TERM <= 0 Then
                            MsgBox("The term cannot be zero or negative.", vbExclamation + vbOKOnly, AppMsg)
                            T_TERM.Focus()
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                    End If

                    ' Amount, unit and next-payment checks apply unless the payment type is
                    ' Remaining Balance. An amount of 0 is refused, for example.
                    If Not C_PMT_TYPE_1.Text.Trim.ToUpper = "REMAINING BALANCE" Then
                        If InvalidComboBox(C_PMT_TYPE_1, {"Payment Type"}) Then
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                        If InvalidComboBox(C_PMT_TYPE_2, {"Payment Type (Amount or %)"}) Then
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                        If AMOUNT <= 0 Then
                            MsgBox("The payment type (amount or %) cannot be zero or negative.", vbExclamation + vbOKOnly, AppMsg)
                            T_PMT_TYPE.Focus()
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                        ' Zero is refused here. A stored count of 0 would show as a blank next
                        ' payment date after reload.
                        If PERIOD <= 0 Then
                            MsgBox("The next payment date cannot be zero or negative.", vbExclamation + vbOKOnly, AppMsg)
                            T_PMT_START.Focus()
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                        If InvalidComboBox(C_PMT_START, {"Next Payment Date"}) Then
                            DialogResult = DialogResult.None
                            Exit Sub
                        End If
                    End If

                    ' The rate and method are checked for every line; a rate of zero is allowed.
                    If IR < 0 Then
                        MsgBox("The interest rate cannot be negative.", vbExclamation + vbOKOnly, AppMsg)
                        T_INTEREST.Focus()
                        DialogResult = DialogResult.None
                        Exit Sub
                    End If
                    If InvalidComboBox(C_METH, {"Interest Accrual Method"}) Then
                        DialogResult = DialogResult.None
                        Exit Sub
                    End If
                    Dim LINE As Integer = CustomModule.GetTable("dorvolio_mt_pmt_term_sd", "COALESCE(MAX(int_id), 0) + 1 AS MAX_LINE", Nothing, {"var_id", "=", Param(0)}, Nothing, Nothing).AsEnumerable(0)(0)
                    ' var_amt_per is stored as "%" or empty, the shape MyLoadData rebuilds. A
                    ' one-time line stores an empty calculation type whatever the box holds, and
                    ' tin_cal_basic is written as 0 on both save paths.
                    CustomModule.InsertTable("dorvolio_mt_pmt_term_sd", {"var_id", Param(0), "int_id", LINE, "var_period", C_PERIOD.Text.Trim,
                                                                     "var_period_type", C_PMT_START.Text.Trim,
                                                                     "var_method", C_METH.Text.Trim,
                                                                     "var_type", C_PMT_TYPE_1.Text.Trim,
                                                                     "var_desc", T_DESC.Text.Trim,
                                                                     "dou_type_per", AMOUNT,
                                                                     "dou_rate_per", IR,
                                                                     "int_term", TERM,
                                                                     "int_period_num", PERIOD,
                                                                     "var_amt_per", If(C_PMT_TYPE_2.Text.Trim = "%", "%", ""),
                                                                     "var_cal_type", If(C_TYPE.Text.Trim.ToUpper = "ONE-TIME", "", C_CAL_TYPE.Text.Trim),
                                                                     "var_term_type", C_TYPE.Text.Trim,
                                                                     "tin_cal_basic", 0})
                Else
                    MsgBox("You cannot create multiple installment period.", vbExclamation + vbOKOnly, AppMsg)
                    Exit Sub
                End If
            End If
            ' Both save paths end here: confirm, reload the grid (which clears Edited) and reset
            ' the entry panel.
            Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Save)
            Call MyLoadData()
            M_NEW.PerformClick()
        ElseIf sender Is M_DELETE Then

            ' Deletes the line of the current cell's row after confirmation; the remaining lines
            ' keep their numbers, so no renumbering happens.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim r As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Loading_Message(MSG_TYPE.Confirmation, MSG_KEY.Delete_List, {"schedule", CStr(r.Cells("Line").Value)}) Then
                    CustomModule.DeleteTable("dorvolio_mt_pmt_term_sd", {"var_id", "=", Param(0), "AND", "int_id", "=", r.Cells("Line").Value})
                    Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Delete, {"schedule", CStr(r.Cells("Line").Value)})
                    Call MyLoadData()
                    M_NEW.PerformClick()
                End If
            End If
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Changes to the header row are ignored; any change to a data cell sends the next Save down
    ''' the grid-rewrite path.
    ''' </summary>
    Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Not e.RowIndex = -1 Then
            Edited = True
        End If
    End Sub
    ''' <summary>
    ''' Reconfigures the grid for the row being entered: which columns show the picker button and
    ''' whether the term can be typed. The button indices are the column indices set in the
    ''' constructor.
    ''' </summary>
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "Type", "Installment Period", "No. of Period (Term)", "Next Payment Date", "Payment Type", "Payment (Amount or %)", "Interest Accrual Method", "Payment Calculation Type"
                    Dim r As DataGridViewRow = DGV.Rows(e.RowIndex)
                    Select Case NullOK(r.Cells("Type").Value).ToUpper
                        ' A one-time row offers only the Type and Payment Type pickers, plus
                        ' Payment and Next Payment Date unless it is Remaining Balance. Its term
                        ' stays locked at the 1 set when One-time was picked.
                        Case "ONE-TIME"
                            If NullOK(r.Cells("Payment Type").Value).ToUpper = "REMAINING BALANCE" Then
                                DGV.ShowButtonIndex = {2, 5}
                            Else
                                DGV.ShowButtonIndex = {2, 5, 6, 7}
                            End If
                            Call GridCellReadOnly(True, DGV, {"No. of Period (Term)"})
                        ' A row whose Type is empty matches neither case, so the settings from the
                        ' previously entered row stay in force.
                        Case "RECURRING"
                            ' Recurring rows also get the Installment Period, method and
                            ' calculation type buttons, and their term becomes editable.
                            If NullOK(r.Cells("Payment Type").Value).ToUpper = "REMAINING BALANCE" Then
                                DGV.ShowButtonIndex = {2, 3, 5, 9, 10}
                            Else
                                DGV.ShowButtonIndex = {2, 3, 5, 6, 7, 9, 10}
                            End If
                            Call GridCellReadOnly(False, DGV, {"No. of Period (Term)"})
                    End Select
                ' Other columns, such as Description or the rate, restore the full button set and
                ' an editable term.
                Case Else
                    DGV.ShowButtonIndex = {2, 3, 5, 6, 7, 9, 10}
                    Call GridCellReadOnly(False, DGV, {"No. of Period (Term)"})
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Opens the picker for the column named in BTN_GRID.Tag. List columns get an embedded SHOW
    ''' form fed with a DataTable, while Next Payment Date and Payment open a modal dialog.
    ''' </summary>
    Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            ' temp form
            Dim r As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Type"
                    ' The list form becomes a child control of this form rather than a separate
                    ' window, so it can sit over the grid. Double-click and Enter in its grid both
                    ' route to DoubleClick_KeyPress.
                    Dim frm As New SHOW
                    frm.TopLevel = False
                    frm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    With frm
                        Dim TEMP_DGV As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler TEMP_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler TEMP_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        Dim DT As New DataTable
                        DT.Columns.Add("Type", GetType(String))
                        DT.Rows.Add("One-time")
                        DT.Rows.Add("Recurring")
                        .Pro_DT = DT
                        .Pro_ProcedureName = NullOK(r.Cells("Type").Value)
                        ' Recorded so DoubleClick_KeyPress writes the chosen value into the Type
                        ' cell.
                        CTRL = CTRL_KEYPRESS.T_ONE_TIME
                        Controls.Add(frm)
                        Dim CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        ' The list is as wide as the cell and one cell taller than its option
                        ' count. A cell in the lower half of the grid gets the list pinned to the
                        ' grid's top; otherwise the list opens just under the cell. With a
                        ' 400-pixel grid, a cell at Y 250 exceeds 200, so the list goes to the
                        ' top.
                        If CELL.Y > DGV.Height / 2 Then
                            .Size = New Size(CELL.Width, CELL.Height * 3)
                            .Location = New Point(CELL.X + DGV.Left, (0) + DGV.Top)
                        Else
                            .Size = New Size(CELL.Width, CELL.Height * 3)
                            .Location = New Point(CELL.X + DGV.Left, CELL.Y + CELL.Height - 1 + DGV.Top)
                        End If

                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        ' An empty list closes at once with a warning, and a list with a single
                        ' option is taken immediately, without waiting for the user.
                        Select Case .DGV.RowCount
                            Case Is = 0
                                .Close()
                                Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Record_Found)
                            Case Is = 1
                                Call DoubleClick_KeyPress(TEMP_DGV)
                        End Select
                    End With
                Case "Payment Calculation Type"
                    Dim frm As New SHOW
                    frm.TopLevel = False
                    frm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    With frm
                        Dim TEMP_DGV As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler TEMP_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler TEMP_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        Dim DT As New DataTable
                        DT.Columns.Add("Payment Calculation Type", GetType(String))
                        DT.Rows.Add("Equal Payment")
                        DT.Rows.Add("Equal Principle")
                        .Pro_DT = DT
                        .Pro_ProcedureName = NullOK(r.Cells("Payment Calculation Type").Value)
                        ' Recorded so the choice lands in the Payment Calculation Type cell.
                        CTRL = CTRL_KEYPRESS.T_CALCULATION_TYPE
                        Controls.Add(frm)
                        Dim CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If CELL.Y > DGV.Height / 2 Then
                            .Size = New Size(CELL.Width, CELL.Height * 3)
                            .Location = New Point(CELL.X + DGV.Left, (0) + DGV.Top)
                        Else
                            .Size = New Size(CELL.Width, CELL.Height * 3)
                            .Location = New Point(CELL.X + DGV.Left, CELL.Y + CELL.Height - 1 + DGV.Top)
                        End If

                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        Select Case .DGV.RowCount
                            Case Is = 0
                                .Close()
                                Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Record_Found)
                            Case Is = 1
                                Call DoubleClick_KeyPress(TEMP_DGV)
                        End Select
                    End With
                Case "Installment Period"
                    Dim frm As New SHOW
                    frm.TopLevel = False
                    frm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    With frm
                        Dim TEMP_DGV As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler TEMP_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler TEMP_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        'SELECT TABLE FROM INDEX
                        Dim DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_sys_type", "var_name AS `Installment Period`", "int_sortor", {"var_id", "=", "SCHEDULE"}, Nothing, Nothing)
                        .Pro_DT = DT
                        .Pro_ProcedureName = NullOK(r.Cells("Installment Period").Value)
                        CTRL = CTRL_KEYPRESS.T_INSTALLMENT_PERIOD
                        Controls.Add(frm)
                        Dim CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If CELL.Y > DGV.Height / 2 Then
                            .Size = New Size(CELL.Width, CELL.Height * 6)
                            .Location = New Point(CELL.X + DGV.Left, (0) + DGV.Top)
                        Else
                            .Size = New Size(CELL.Width, CELL.Height * 6)
                            .Location = New Point(CELL.X + DGV.Left, CELL.Y + CELL.Height - 1 + DGV.Top)
                        End If

                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        Select Case .DGV.RowCount
                            Case Is = 0
                                .Close()
                                Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Record_Found)
                            Case Is = 1
                                Call DoubleClick_KeyPress(TEMP_DGV)
                        End Select
                    End With
                Case "Interest Accrual Method"
                    Dim frm As New SHOW
                    frm.TopLevel = False
                    frm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    With frm
                        Dim TEMP_DGV As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler TEMP_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler TEMP_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        Dim DT As New DataTable
                        DT.Columns.Add("Interest Accrual Method", GetType(String))
                        DT.Rows.Add("Accrue Daily")
                        DT.Rows.Add("Accrue by Payment Period")
                        .Pro_DT = DT
                        .Pro_ProcedureName = NullOK(r.Cells("Interest Accrual Method").Value)
                        ' Recorded so the choice lands in the Interest Accrual Method cell.
                        CTRL = CTRL_KEYPRESS.T_INTEREST_METHOD
                        Controls.Add(frm)
                        Dim CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If CELL.Y > DGV.Height / 2 Then
                            .Size = New Size(CELL.Width, CELL.Height * 3)
                            .Location = New Point(CELL.X + DGV.Left, (0) + DGV.Top)
                        Else
                            .Size = New Size(CELL.Width, CELL.Height * 3)
                            .Location = New Point(CELL.X + DGV.Left, CELL.Y + CELL.Height - 1 + DGV.Top)
                        End If

                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        Select Case .DGV.RowCount
                            Case Is = 0
                                .Close()
                                Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Record_Found)
                            Case Is = 1
                                Call DoubleClick_KeyPress(TEMP_DGV)
                        End Select
                    End With
                Case "Payment Type"
                    Dim frm As New SHOW
                    frm.TopLevel = False
                    frm.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    With frm
                        Dim TEMP_DGV As CustomDataGridView = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler TEMP_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                        AddHandler TEMP_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                        Dim DT As New DataTable
                        DT.Columns.Add("Payment Type", GetType(String))
                        DT.Rows.Add("Absolute")
                        DT.Rows.Add("Up to")
                        ' Remaining Balance is the third option, which makes this list four cells
                        ' tall.
                        DT.Rows.Add("Remaining Balance")
                        .Pro_DT = DT
                        .Pro_ProcedureName = NullOK(r.Cells("Payment Type").Value)
                        CTRL = CTRL_KEYPRESS.T_PAYMENT_TYPE
                        Controls.Add(frm)
                        Dim CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If CELL.Y > DGV.Height / 2 Then
                            .Size = New Size(CELL.Width, CELL.Height * 4)
                            .Location = New Point(CELL.X + DGV.Left, (0) + DGV.Top)
                        Else
                            .Size = New Size(CELL.Width, CELL.Height * 4)
                            .Location = New Point(CELL.X + DGV.Left, CELL.Y + CELL.Height - 1 + DGV.Top)
                        End If

                        .BringToFront()
                        .Show()
                        .DGV.Focus()
                        Select Case .DGV.RowCount
                            Case Is = 0
                                .Close()
                                Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Record_Found)
                            Case Is = 1
                                Call DoubleClick_KeyPress(TEMP_DGV)
                        End Select
                    End With
                Case "Next Payment Date"
                    'SHOW TEMP DIALOG
                    Using frm As New MT_PMT_TERM_SD_DIALOG

                        'SELECT TABLE FROM INDEX
                        Dim DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_sys_type", "var_name AS `Next Payment Date`", "int_sortor", {"var_id", "=", "SCHEDULE_START"}, Nothing, Nothing)

                        ' Opens a modal dialog for the count and unit of the next payment date,
                        ' prefilled from the cell's "count unit" text.
                        frm.PRO_LINK_FORM = MT_PMT_TERM_SD_DIALOG.Link_Form.T_PMT_START
                        DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r1)
                                                                    frm.C_PMT_START.Items.Add(r1.Item(0))
                                                                End Sub)
                        Dim PERIOD() As String = NullOK(r.Cells("Next Payment Date").Value).Split(" "c)
                        ' The first token is the count; the unit is preselected only when the cell
                        ' had one.
                        frm.T_PMT_START.Text = ToDouble(PERIOD(0), 2)
                        If PERIOD.Length > 1 Then
                            frm.C_PMT_START.SelectedItem = PERIOD(1)
                        End If
                        Dim CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        With frm
                            ' Converts the cell's position to screen coordinates. It adds this
                            ' form's position to the grid and cell offsets, plus the dialog's
                            ' frame height less one frame border to allow for the title bar.
                            .PRO_LOCATION = New Point(Left + CELL.X + DGV.Left, CELL.Y + CELL.Height - 1 + Top + frm.Height - .ClientSize.Height - SystemInformation.FixedFrameBorderSize.Height + DGV.Top)
                        End With

                        ' Cancelling leaves the cell unchanged. A count of zero or less blanks the
                        ' cell, which Save reports as missing unless the row is Remaining Balance.
                        ' Otherwise the cell becomes "count unit", so 3 with unit U gives "3 U".
                        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            If ToDouble(frm.T_PMT_START.Text.Trim, 0) <= 0 Then
                                r.Cells("Next Payment Date").Value = ""
                            Else
                                r.Cells("Next Payment Date").Value = "" & ToDouble(frm.T_PMT_START.Text.Trim, 0) & " " & frm.C_PMT_START.Text.Trim
                            End If
                        End If
                    End Using
                Case "Payment (Amount or %)"
                    'SHOW TEMP DIALOG
                    Using frm As New MT_PMT_TERM_SD_DIALOG
                        frm.Text = "Payment (Amount or %)"
                        frm.PRO_LINK_FORM = MT_PMT_TERM_SD_DIALOG.Link_Form.T_PMT_TYPE
                        frm.C_PMT_START.Items.Add("Amount")
                        frm.C_PMT_START.Items.Add("%")
                        Dim PERIOD() As String = NullOK(r.Cells("Payment (Amount or %)").Value).Split(" "c)
                        frm.T_PMT_START.Text = ToDouble(PERIOD(0), 2)
                        If PERIOD.Length > 1 Then
                            ' A blank second token, which comes from the trailing space MyLoadData
                            ' adds for a plain amount, maps back to Amount.
                            frm.C_PMT_START.SelectedItem = If(PERIOD(1) = "", "Amount", PERIOD(1))
                        End If
                        Dim CELL As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        With frm
                            .PRO_LOCATION = New Point(Left + CELL.X + DGV.Left, CELL.Y + CELL.Height - 1 + Top + frm.Height - .ClientSize.Height - SystemInformation.FixedFrameBorderSize.Height + DGV.Top)
                        End With

                        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            If ToDouble(frm.T_PMT_START.Text.Trim, 2) <= 0 Then
                                r.Cells("Payment (Amount or %)").Value = ""
                            Else
                                ' Writes the amount with two decimals, a space, and then "%" or
                                ' nothing. This is the same shape MyLoadData builds and Save
                                ' splits back apart.
                                r.Cells("Payment (Amount or %)").Value = "" & ToDoubleFormat(frm.T_PMT_START.Text.Trim, 2) & " " & If(frm.C_PMT_START.Text.Trim = "%", "%", "")
                            End If
                        End If
                    End Using
            End Select
        Catch ex As Exception
            ' Any failure while opening or applying a picker, such as clicking the button with no
            ' current cell, is shown as a critical message instead of propagating.
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom_Message, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicks on header cells are ignored; a data cell takes that row's value.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter in the list does the same as a double-click.
    ''' </summary>
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Return
                Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Whenever a list picker closes, by a choice or otherwise, focus returns to the main grid.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL

        End Select
        DGV.Focus()
        DGV.Select()
    End Sub
    ''' <summary>
    ''' Copies the first cell of the picker's selected row into the main grid's current row, in the
    ''' column chosen by CTRL, then closes the picker. Without a selected row nothing happens and
    ''' the picker stays open. The picker is found by its control name SHOW.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)

        Dim frm As Form = TryCast(Controls.Item("SHOW"), Form)
        Dim TEMP_DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If TEMP_DGV.SelectedRows.Count > 0 Then
            Dim r2 As DataGridViewRow = TEMP_DGV.SelectedRows(0)
            Dim r As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ONE_TIME
                    r.Cells("Type").Value = r2.Cells(0).Value
                    ' Choosing One-time also resets the row to one-time defaults: no calculation
                    ' type or period, term 1 and daily accrual. These match the buttons
                    ' DGV_CellEnter hides for such rows.
                    If NullOK(r2.Cells(0).Value).ToUpper = "ONE-TIME" Then
                        r.Cells("Payment Calculation Type").Value = ""
                        r.Cells("Installment Period").Value = ""
                        r.Cells("No. of Period (Term)").Value = "1"
                        r.Cells("Interest Accrual Method").Value = "Accrue Daily"
                    End If
                Case CTRL_KEYPRESS.T_CALCULATION_TYPE
                    r.Cells("Payment Calculation Type").Value = r2.Cells(0).Value
                Case CTRL_KEYPRESS.T_INSTALLMENT_PERIOD
                    r.Cells("Installment Period").Value = r2.Cells(0).Value
                Case CTRL_KEYPRESS.T_INTEREST_METHOD
                    r.Cells("Interest Accrual Method").Value = r2.Cells(0).Value
                Case CTRL_KEYPRESS.T_PAYMENT_TYPE
                    r.Cells("Payment Type").Value = r2.Cells(0).Value
                    ' Remaining Balance carries no amount or date, so both cells are blanked; Save
                    ' skips their checks for such rows.
                    If NullOK(r2.Cells(0).Value).ToUpper = "REMAINING BALANCE" Then
                        r.Cells("Next Payment Date").Value = ""
                        r.Cells("Payment (Amount or %)").Value = ""
                    End If
            End Select
            frm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Caller-supplied values. Only Param(0) is used here, as the var_id that scopes every read,
    ''' insert, update and delete.
    ''' </summary>
    Public Property Param As List(Of Object)

    ''' <summary>
    ''' The term and the next-payment count are stored in integer columns, so their boxes go through
    ''' IntegerInput; the amount and rate boxes go through DoubleInput.
    ''' </summary>
    Sub T_TERM_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles T_TERM.KeyPress, T_PMT_START.KeyPress, T_PMT_TYPE.KeyPress, T_INTEREST.KeyPress
        If sender Is T_TERM Or sender Is T_PMT_START Then
            Call IntegerInput(e, CType(sender, TextBox))
        Else
            Call DoubleInput(e, CType(sender, TextBox))
        End If
    End Sub
End Class
