' Shows the payment-schedule reminder lines for sale invoices and lets the user open, pay or print
' the history of a selected line. Load_Press refills the grid from a stored procedure using the
' current user, customer, invoice and date filters. It runs on form load, when a filter control
' loses focus, after any lookup pick and after a payment is confirmed. Lookups come either from a
' modal DIALOG (buttons) or from an inline SHOW panel opened with Enter; the CTRL field records
' which text box opened the panel, so the shared grid and closing handlers know where to write the
' pick and which box to refocus.
Imports CustomClass
Imports Rep1

Public Class AR_PY_SD_PAY
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Params = New List(Of Object)
    End Sub
    Sub Load_Press()
        Try
            With DGV1
                ' P4 sends only the date part of the picker, so any time of day is dropped from
                ' the filter.
                .DataSource = GetProcedure("DORVOLIO_PRO_LOAD_REMINDER_FOR_PAY", "P1", UID, "P2", T_CUS.Text.Trim, "P3", T_ID.Text.Trim, "P4", D_DATE.Value.Date).Tables(0)
                Dim _Style As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}
                Dim _StyleNumber As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight, .Format = "N2"}
                ' Each column is styled by its value type: dates get a day-month-year format, and
                ' numeric columns are right-aligned with N2, so 1234.5 shows as 1,234.50 under a
                ' culture using those separators.
                .Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c As DataGridViewColumn)
                                                                        Select Case c.ValueType
                                                                            Case GetType(Date), GetType(DATE)
                                                                                c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                            Case GetType(Double), GetType(Decimal)
                                                                                c.HeaderCell.Style = _Style
                                                                                c.DefaultCellStyle = _StyleNumber
                                                                        End Select
                                                                        ' Programmatic sort mode stops header clicks from
                                                                        ' re-sorting rows, which keeps the row order that
                                                                        ' the step check in M_PAY_Click compares by row
                                                                        ' index.
                                                                        c.SortMode = DataGridViewColumnSortMode.Programmatic
                                                                    End Sub)
                .AutoResizeColumns()
            End With
        Catch ex As Exception
            ' If the procedure call fails, DataSource is never reassigned, so the grid keeps its
            ' previous rows and only the message is shown.
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    Sub Click_History()
        Dim _DGV As DataGridViewRow
        ' Only the first selected row is used; with no selection nothing happens.
        If DGV1.SelectedRows.Count > 0 Then
            _DGV = DGV1.SelectedRows(0)
            Dim _dbData As DataTable
            ' Reads the decimal-place count of the invoice's currency; COALESCE gives 0 when the
            ' currency has no decimal row, and _Amt also stays 0 when the invoice is not found.
            _dbData = GetTable("dorvolio_ar_in T1 LEFT JOIN dorvolio_sys_decimal T2 ON T1.var_cur = T2.var_id", "COALESCE(T2.int_amt, 0) AS `int_amt`", Nothing, New Object() {"T1.var_id", "=", _DGV.Cells(0).Value}, Nothing, Nothing)
            Dim _Amt As Integer
            If _dbData.Rows.Count > 0 Then _Amt = _dbData(0)("int_amt")
            With New CrystalView
                .Name = Me.Name
                .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_PY_SD_HIS.RPT"
                ' The report receives its values by position: invoice id first, then the decimal
                ' count.
                .Value.Add(_DGV.Cells(0).Value)
                .Value.Add(_Amt)
                .BringToFront() : .Show()
            End With
        End If
    End Sub
    Private Sub AP_PY_APP_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me) : Me.Top = 0
        Load_Press()
    End Sub
    Sub CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        ' RowIndex -1 is the header row, so double-clicking a header does nothing.
        If e.RowIndex <> -1 Then
            Dim _Row As DataGridViewRow = DGV1.Rows(e.RowIndex)
            ' When MyPermission returns True, the invoice form is not opened.
            If MyPermission(0, 0, "AR_IN") Then Exit Sub
            Dim _Main As Form = GetChild("AR_IN", "AR_IN"), _New As AR_IN = Nothing
            ' An already open AR_IN child is reused rather than creating a second instance.
            If IsNothing(_Main) Then _New = New AR_IN Else _New = _Main
            With _New
                .BringToFront()
                .MdiParent = F
                .Show()
                ' ARR_INDEX(14) is set before B_N is clicked, so whatever B_N does already sees
                ' the position of the chosen invoice.
                ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", _Row.Cells(0).Value, "")
                .B_N.PerformClick()
            End With
        End If
    End Sub
    ''' <summary>
    ''' All three filter controls share this handler; only the customer box triggers the name
    ''' lookup, but every focus loss reloads the grid, even if nothing changed.
    ''' </summary>
    Sub T_CUS_Leave(sender As Object, e As EventArgs) Handles T_ID.LostFocus, T_CUS.LostFocus, D_DATE.LostFocus
        Dim _dbData As DataTable
        If sender Is T_CUS Then
            _dbData = GetTable("dorvolio_mt_cus", "COALESCE(var_name, '') AS `var_name`", Nothing, New Object() {"var_id", "=", T_CUS.Text.Trim}, Nothing, Nothing)
            ' An unknown customer code clears the displayed name instead of leaving a stale one.
            If _dbData.Rows.Count > 0 Then T_CUS_NAME.Text = _dbData(0)(0) Else T_CUS_NAME.Text = ""
        End If
        Load_Press()
    End Sub
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_ID.Click, B_CUS.Click
        Try
            If sender Is B_ID Then
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_IN"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' An OK result is taken to mean a row is selected in the dialog grid.
                        Dim _DGV As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ID.Text = _DGV.Cells(0).Value
                        Load_Press()
                    End If
                End With
            ElseIf sender Is B_CUS Then
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    ' The second procedure parameter is passed as the string "TRUE", not a
                    ' Boolean.
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    If .DialogResult = Windows.Forms.DialogResult.OK Then
                        Dim _DGV As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CUS.Text = _DGV.Cells(0).Value
                        T_CUS_NAME.Text = _DGV.Cells(1).Value
                        Load_Press()
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress
        Try
            ' Only the Enter key opens the inline lookup; other keys type normally.
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim Po_LEFT As Integer = sender.Left
                ' The panel sits one pixel over the text box's bottom edge and stretches to the
                ' grid's right edge; a box at Left 100 with DGV1.Right at 700 gives a width of
                ' 600.
                Dim _Show As New SHOW With {.TopLevel = False, .Pro_TextBox = sender, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right, .Location = New Point(Po_LEFT, sender.Bottom - 1), .Width = DGV1.Right - Po_LEFT}
                With _Show
                    Dim _dgv As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler _dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler _dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                    If sender Is T_ID Then
                        ' CTRL must be set before the panel is shown, because the grid and closing
                        ' handlers branch on it.
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_IN"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    Me.Controls.Add(_Show)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' No rows closes the panel and shows a message, exactly one row is picked at
                    ' once, and more rows leave the panel open for the user to choose.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(3, 12)
                        Case 1
                            DoubleClick_KeyPress(_dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    Enum CTRL_KEYPRESS
        T_ID = 0
        T_CUS = 1
    End Enum
    ''' <summary>
    ''' Shared between the Enter handler and the panel's handlers; it holds the last text box that
    ''' opened a panel.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Both checks exclude header cells, so only a double-click on a data cell picks a row.
        If Not (e.RowIndex = -1) And Not (e.ColumnIndex = -1) Then DoubleClick_KeyPress(sender)
    End Sub
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Closing the panel, whether by a pick or otherwise, returns focus to the text box that opened
    ''' it.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                T_CUS.Focus()
        End Select
    End Sub
    Sub DoubleClick_KeyPress(sender As Object)
        ' The open panel is found among this form's controls by the key "SHOW".
        Dim _Frm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim _Grid As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If _Grid.SelectedRows.Count > 0 Then
            Dim _DGV As DataGridViewRow = _Grid.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    T_ID.Text = _DGV.Cells(0).Value
                    ' The grid is reloaded before the panel closes, so the new filter is already
                    ' applied when focus returns to the text box.
                    Load_Press()
                    _Frm.Close()
                Case CTRL_KEYPRESS.T_CUS
                    T_CUS.Text = _DGV.Cells(0).Value
                    T_CUS_NAME.Text = _DGV.Cells(1).Value
                    Load_Press()
                    _Frm.Close()
            End Select
        End If
    End Sub
    Public Property Params As List(Of Object)
    Sub M_PAY_Click(sender As Object, e As EventArgs) Handles M_PAY.Click, M_HISTORY.Click, M_CLOSE.Click
        If sender Is M_PAY Then
            If DGV1.SelectedRows.Count > 0 Then
                Try
                    ' A line can be paid only if no earlier row has the same Invoice No; with rows
                    ' 3 and 5 both for one invoice, selecting row 5 finds row 3 and is refused,
                    ' while selecting row 3 passes.
                    If Not IsNothing((From r1 As DataGridViewRow In DGV1.Rows Where r1.Index < DGV1.SelectedRows(0).Index And NullOK(r1.Cells("Invoice No").Value) = NullOK(DGV1.SelectedRows(0).Cells("Invoice No").Value)).FirstOrDefault) Then
                        MsgBox("You cannot pay over step of payment schedule.", MsgBoxStyle.Exclamation, AppMsg)
                        ' Resetting DialogResult keeps this form from being closed as a dialog
                        ' result after the refusal.
                        DialogResult = DialogResult.None
                        Exit Sub
                    End If
                    Dim _DGV As DataGridViewRow = DGV1.SelectedRows(0)
                    Dim _dbData As DataTable
                    ' Only invoices whose status is Posted are found; COALESCE gives a net of 0
                    ' and a rate of 1 when those fields are null.
                    _dbData = GetTable("dorvolio_ar_in T1 LEFT JOIN dorvolio_mt_cla T2 ON T1.var_claid = T2.var_id", "COALESCE(T1.var_cusid, '') AS `var_cusid`, COALESCE(T1.var_cur, '') AS `var_cur`, COALESCE(T1.var_claid, '') AS `var_claid`, COALESCE(T2.var_name, '') AS `var_name`, COALESCE(T1.dou_net, 0) AS `dou_net`, COALESCE(T1.dou_rate, 1) AS `dou_rate`", Nothing, New Object() {"T1.var_id", "=", _DGV.Cells(0).Value, "AND", "T1.var_status", "=", "Posted"}, Nothing, Nothing)
                    If _dbData.Rows.Count > 0 Then
                        ' All currencies are loaded once and then filtered in memory for the
                        ' default one and the invoice's own.
                        Dim _Row As DataRow = _dbData(0), _Cur As DataTable = GetTable("dorvolio_mt_cur T1 LEFT JOIN dorvolio_sys_decimal T2 ON T1.var_id = T2.var_id", "T1.var_id, COALESCE(T1.tin_default, 0) AS `tin_default`, COALESCE(T2.int_amt, 0) AS `int_amt`, COALESCE(T2.int_rate, 0) AS `int_rate`", Nothing, Nothing, Nothing, Nothing)
                        Dim _Row_Def As DataRow = _Cur.Select("`tin_default` = 1").FirstOrDefault, _Row_Same As DataRow = _Cur.Select("`var_id` = '" & _Row("var_cur") & "'").FirstOrDefault, _Amt_Def As Integer, _Amt_Same As Integer, _Rate_Def As Integer
                        If Not IsNothing(_Row_Def) Then _Amt_Def = _Row_Def("int_amt")
                        ' In a single-line If the colon keeps both assignments conditional; with
                        ' no matching currency, both values stay 0.
                        If Not IsNothing(_Row_Same) Then _Amt_Same = _Row_Same("int_amt") : _Rate_Def = _Row_Same("int_rate")
                        With New AR_IN_PY_SD
                            ' The payment form reads Param by position: invoice id, net, customer,
                            ' currency, rate, invoice-currency decimals, default-currency
                            ' decimals, rate decimals; changing this order breaks that form.
                            .Param.Add(_DGV.Cells(0).Value)
                            .Param.Add(_Row("dou_net"))
                            .Param.Add(_Row("var_cusid"))
                            .Param.Add(_Row("var_cur"))
                            .Param.Add(_Row("dou_rate"))
                            .Param.Add(_Amt_Same)
                            .Param.Add(_Amt_Def)
                            .Param.Add(_Rate_Def)
                            .T_CLA.Text = _Row("var_claid")
                            .T_CLA_NAME.Text = _Row("var_name")
                            ' Payment No is converted to a number with 0 as the fallback and
                            ' stored as both the displayed text and the Tag.
                            .T_NUM.T_1.Text = ToDouble(_DGV.Cells("Payment No").Value, 0) : .T_NUM.Tag = ToDouble(_DGV.Cells("Payment No").Value, 0)
                            .ShowDialog()
                            If .DialogResult = Windows.Forms.DialogResult.OK Then
                                Load_Press()
                                ' The payment form is opened only when the id left in the dialog's
                                ' T_ID exists in dorvolio_ar_py, so a cancelled or unsaved payment
                                ' opens nothing.
                                Dim _dbCheck As DataTable = GetTable("dorvolio_ar_py T", "T.var_id", Nothing, New Object() {"T.var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                                If _dbCheck.Rows.Count > 0 Then
                                    Dim _Main As Form = GetChild("AR_PY", "AR_PY"), _New As AR_PY = Nothing
                                    If IsNothing(_Main) Then _New = New AR_PY Else _New = _Main
                                    _New.BringToFront()
                                    _New.MdiParent = F
                                    _New.Show()
                                    ' Same pattern as the invoice form: ARR_INDEX(21) is set
                                    ' before B_N is clicked.
                                    ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", .T_ID.Text.Trim, "")
                                    _New.B_N.PerformClick()
                                End If
                            End If
                        End With
                    Else
                        ' Reached when the invoice is missing or not Posted.
                        Loading_Message(3, 22, "sale invoice", _DGV.Cells(0).Value)
                    End If
                Catch ex As Exception
                    Loading_Message(0, 9, ex.Message)
                End Try
            End If
        ElseIf sender Is M_HISTORY Then
            Click_History()
        Else : Close()
        End If
    End Sub
End Class
