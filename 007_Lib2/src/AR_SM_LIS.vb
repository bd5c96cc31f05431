' Lists sales-order documents for a date range, customer and status, and opens related forms from
' the selected row. Load_Data fills DGV from a stored procedure. Selecting a row refills the M_SM
' drop-down with the ids of linked records. The menu handler and double-click then open new,
' edited, history or source-document forms from that row or that drop-down entry. A customer can
' be picked either through a modal DIALOG or through an embedded SHOW popup. The popup's choice
' comes back through DoubleClick_KeyPress, and the CTRL field records which text box opened it.
Imports CustomClass
Imports CustomClass.CustomModule
Public Class AR_SM_LIS
    ''' <summary>
    ''' Set when the popup opens so that the shared popup handlers know which text box to fill and
    ''' to refocus.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Sub Load_Data()
        ' Passes the range text, both dates, the fixed kind "AR-SM", the trimmed customer id and
        ' the status text as named parameters, and uses only the first table returned.
        Dim tb = GetProcedure("DORVOLIO_PRO_DIALOG_ORDER", "var_column", "", "var_range", C_RANGE.Text.Trim, "dat_df", D_F.Value, _
                              "dat_dt", D_T.Value, "P1", "AR-SM", "P2", T_VEN.Text.Trim, _
                              "P3", C_STATUS.Text.Trim, "P4", "").Tables(0)
        ' With no rows there is no selection, so DGV_SelectionChanged will not refill M_SM.
        ' Clearing it here keeps the previous row's ids from remaining selectable.
        If tb.Rows.Count = 0 Then
            M_SM.ComboBox.DataSource = Nothing
        End If
        DGV.DataSource = tb
        ' Styles columns by data type. DateTime columns use a day-month-year 12-hour format.
        ' Integer, Double and Decimal columns are right-aligned with two decimals, so 1234.5 shows
        ' as 1,234.50 in a comma-grouping culture.
        tb.Columns.Cast(Of DataColumn).ToList.ForEach(Sub(col)
                                                          Dim dt = col.DataType
                                                          If dt Is GetType(DateTime) Then
                                                              DGV.Columns(col.ColumnName).DefaultCellStyle.Format = "dd-MMM-yyyy hh:mm:ss tt"
                                                          Else
                                                              If dt Is GetType(Integer) OrElse dt Is GetType(Double) OrElse dt Is GetType(Decimal) Then
                                                                  DGV.Columns(col.ColumnName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                  DGV.Columns(col.ColumnName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                  DGV.Columns(col.ColumnName).DefaultCellStyle.Format = "N2"
                                                              End If
                                                          End If
                                                      End Sub)
        DGV.AutoResizeColumns()
        ' The result must contain a column with this exact name, because indexing a missing column
        ' name throws.
        DGV.Columns("Customer Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    Sub MyViewDoc()
        If DGV.SelectedRows.Count > 0 Then
            Dim DR = DGV.SelectedRows(0)
            ' Cell 0 holds the document type and cell 1 its number. A type not listed here opens
            ' nothing.
            Select Case DR.Cells(0).Value
                Case "AR-IN"
                    ' Reuses an already open child of this type if GetChild finds one; otherwise a
                    ' new form is created.
                    Dim CHILD = GetChild("AR_IN", "AR_IN")
                    Dim FRM As AR_IN = Nothing
                    If IsNothing(CHILD) Then
                        FRM = New AR_IN
                    Else
                        FRM = CHILD
                    End If
                    With FRM
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ' Each type writes its own ARR_INDEX slot: 14 for AR-IN, 17 for AR-RET, 18
                        ' for AR-CN, and 20 on the edit path. The slot is written after Show and
                        ' before B_N is clicked.
                        ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", DR.Cells(1).Value, "")
                        .B_N.PerformClick()
                    End With
                Case "AR-RET"
                    Dim CHILD = GetChild("AR_RET", "AR_RET")
                    Dim FRM As AR_RET = Nothing
                    If IsNothing(CHILD) Then
                        FRM = New AR_RET
                    Else
                        FRM = CHILD
                    End If
                    With FRM
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(17) = INDEX_NUM("dorvolio_ar_ret", DR.Cells(1).Value, "")
                        .B_N.PerformClick()
                    End With
                Case "AR-CN"
                    Dim CHILD = GetChild("AR_CN", "AR_CN")
                    Dim FRM As AR_CN = Nothing
                    If IsNothing(CHILD) Then
                        FRM = New AR_CN
                    Else
                        FRM = CHILD
                    End If
                    With FRM
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(18) = INDEX_NUM("dorvolio_ar_cn", DR.Cells(1).Value, "")
                        .B_N.PerformClick()
                    End With
            End Select
        End If
    End Sub
    ''' <summary>
    ''' One handler serves five menu items and branches on sender; any sender other than the four
    ''' named ones closes the form.
    ''' </summary>
    Sub M_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_EDIT.Click, M_NEW.Click, M_VIEW_1.Click, M_VIEW_2.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            If DGV.SelectedRows.Count > 0 Then
                Dim DR = DGV.SelectedRows(0)
                Dim CHILD = GetChild("AR_SM", "AR_SM")
                Dim FRM As AR_SM = Nothing
                If IsNothing(CHILD) Then
                    FRM = New AR_SM
                Else
                    FRM = CHILD
                End If
                With FRM
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' New is triggered on the target form before any field is set, so the values
                    ' written below come after whatever that click does.
                    .M_NEW.PerformClick()
                    .C_TYPE.SelectedItem = DR.Cells(0).Value
                    .T_CUS.Text = DR.Cells("Customer Id").Value
                    .T_CUS_NAME.Text = NullOK(DR.Cells("Customer Name").Value)
                    ' Maps the row type to a detail tag, e.g. AR-RET to AR-SM-RET. An unlisted
                    ' type leaves the tag empty.
                    Dim tag As String = ""
                    Select Case DR.Cells(0).Value
                        Case "AR-IN"
                            tag = "AR-SM-IN"
                        Case "AR-RET"
                            tag = "AR-SM-RET"
                        Case "AR-CN"
                            tag = "AR-SM-CN"
                    End Select
                    ' The document number is wrapped in single quotes by concatenation, so INV1 is
                    ' passed as 'INV1'.
                    Dim tb As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", tag, "P2", "'" & DR.Cells(1).Value & "'", "P3", "***NEW***", "P4", "")
                    ' Rows are copied positionally from ItemArray, so the target grid's columns
                    ' must match the procedure's column order and count.
                    .DGV.Rows.Clear()
                    tb.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(rr)
                                                                          .DGV.Rows.Add(rr.ItemArray)
                                                                      End Sub)
                End With
            End If
        ElseIf sender Is M_EDIT Then
            ' Needs an entry chosen in M_SM. Its SelectedValue is the record id taken from column
            ' "1" of the DGV_SelectionChanged query.
            If Not M_SM.SelectedIndex = -1 Then
                Dim CHILD = GetChild("AR_SM", "AR_SM")
                Dim FRM As AR_SM = Nothing
                If IsNothing(CHILD) Then
                    FRM = New AR_SM
                Else
                    FRM = CHILD
                End If
                With FRM
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(20) = INDEX_NUM("dorvolio_ar_sm", M_SM.ComboBox.SelectedValue, "")
                    .B_N.PerformClick()
                End With
            End If
        ElseIf sender Is M_VIEW_1 Then
            If DGV.SelectedRows.Count > 0 Then
                ' Defaults to 5 and is replaced by int_qty from the first returned row when one
                ' exists.
                Dim pr_int_qty As Integer = 5
                Dim tb_cur_qty = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
                If tb_cur_qty.Tables(0).Rows.Count > 0 Then
                    pr_int_qty = tb_cur_qty.Tables(0).Rows(0).Item("int_qty")
                End If
                Dim DR = DGV.SelectedRows(0)
                With New AR_SM_HIS
                    .Params.Add(DR.Cells(0).Value)
                    .Params.Add(DR.Cells(1).Value)
                    .Params.Add(pr_int_qty)
                    .L_1.Text = DR.Cells(1).Value
                    .L_2.Text = DR.Cells(2).Value
                    ' Cell 3 must convert to a date, or CDate throws.
                    .L_3.Text = CDate(DR.Cells(3).Value).ToString("dd-MMM-yyyy hh:mm:ss tt")
                    ' Joins cells 4 and 5 with " - " only when cell 5 is not empty, e.g. "A" and
                    ' "B" give "A - B" and "A" with "" gives "A".
                    .L_4.Text = DR.Cells(4).Value & If(DR.Cells(5).Value <> "", " - " & DR.Cells(5).Value, "")
                    .ShowDialog()
                    ' ShowDialog is modal, so disposal runs only after the history window closes.
                    .Dispose()
                End With
            End If
        ElseIf sender Is M_VIEW_2 Then
            MyViewDoc()
        Else
            Me.Close()
        End If
    End Sub
    Sub Load_Form(ByVal s As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            MyIcon(Me)
            ' These index assignments happen while the controls are not focused, so the
            ' selection-change handler ignores them and Load_Data runs only once below.
            LoadSysType("POST", {C_RANGE}, "DATE_RANGE")
            C_RANGE.SelectedIndex = 0
            C_STATUS.SelectedIndex = 1
            EnableCtrl(False, D_F, D_T)
            Load_Data()
            SendKeys.Send("{TAB}")
        Catch ex As Exception
            ' Any failure during loading is reported through Loading_Message instead of being
            ' raised.
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If Not e.RowIndex = -1 Then
            MyViewDoc()
        End If
    End Sub
    Sub C_RANGE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_RANGE.SelectedIndexChanged, C_STATUS.SelectedIndexChanged
        ' Skips changes not made by the user in the focused control, such as the ones set in code
        ' during load.
        If Not sender.Focused Then
            Exit Sub
        End If
        If sender Is C_RANGE Then
            ' Only a range change recomputes D_F and D_T; a status change just reloads.
            LoadSysDateRange(C_RANGE, D_F, D_T)
        End If
        Load_Data()
    End Sub
    Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If DGV.SelectedRows.Count > 0 Then
            ' Finds distinct records whose header type equals cell 0 and whose detail line
            ' references cell 1, limited to In Progress or Completed status. The id is returned
            ' twice as columns "1" and "2" to serve as both value and display.
            Dim TB = GetTable("dorvolio_ar_sm T1 LEFT JOIN dorvolio_ar_sm_det T2 ON T1.var_id = T2.var_id", _
                              "DISTINCTROW T1.var_id AS '1', T1.var_id AS '2'", "T1.var_id", _
                              {"T1.var_type", "=", NullOK(DGV.SelectedRows(0).Cells(0).Value), "AND", _
                               "T2.var_poid", "=", NullOK(DGV.SelectedRows(0).Cells(1).Value), "AND", _
                               "T1.var_status", "IN", {"In Progress", "Completed"}.ToArray})
            M_SM.ComboBox.DataSource = TB
            M_SM.ComboBox.ValueMember = "1"
            M_SM.ComboBox.DisplayMember = "2"
        End If
    End Sub
    Sub T_VEN_TextChanged(sender As Object, e As EventArgs) Handles T_VEN.TextChanged
        ' Only clearing the box reloads, dropping the customer filter. Other edits wait for a
        ' lookup to reload.
        If T_VEN.Text.Trim = "" Then
            T_VEN_NAME.Text = ""
            Load_Data()
        End If
    End Sub
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_VEN.Click
        If sender Is B_VEN Then
            With New DIALOG
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                .Pro_Param.Add(T_VEN.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog = DialogResult.OK Then
                    Dim DR = .dgv.SelectedRows(0)
                    ' Setting a non-empty id does not trigger the reload in T_VEN_TextChanged, so
                    ' Load_Data is called explicitly.
                    T_VEN.Text = DR.Cells(0).Value
                    T_VEN_NAME.Text = DR.Cells(1).Value
                    Load_Data()
                End If
                .Dispose()
            End With
        End If
    End Sub
    Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_VEN.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                ' Embeds the lookup popup as a child control just below the text box, stretching
                ' to the grid's right edge.
                Dim FRM = New SHOW With {.TopLevel = False, _
                                         .Pro_TextBox = sender, _
                                         .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top, _
                                         .Location = New Point(sender.Left, sender.Bottom - 1), _
                                         .Width = DGV.Right - sender.Left}
                Dim DGV_TEMP = TryCast(FRM.Controls("dgv"), CustomDataGridView)
                AddHandler FRM.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV_TEMP.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV_TEMP.KeyDown, AddressOf Temp_GridView_KeyDown
                If sender Is T_VEN Then
                    CTRL = CTRL_KEYPRESS.T_VEN
                    FRM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    FRM.Pro_Param.Add(T_VEN.Text.Trim)
                    FRM.Pro_Param.Add("TRUE")
                End If
                Me.Controls.Add(FRM)
                With FRM
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no matches the popup closes and a message is shown. A single match is
                    ' chosen at once, as if double-clicked.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(3, 12)
                        Case 1
                            DoubleClick_KeyPress(DGV_TEMP)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Ignores clicks on header cells, where the row or column index is -1.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        With e
            Select Case .KeyCode
                Case Keys.Enter
                    DoubleClick_KeyPress(sender)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Returns focus to the text box that opened the popup.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN
                T_VEN.Focus()
        End Select
    End Sub
    Enum CTRL_KEYPRESS
        T_VEN
    End Enum
    Sub DoubleClick_KeyPress(sender As Object)
        ' Finds the popup among this form's controls by the name SHOW.
        Dim FRM = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV_TEMP = TryCast(sender, CustomDataGridView)
        If DGV_TEMP.SelectedRows.Count > 0 Then
            Dim DR = DGV_TEMP.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_VEN
                    ' Cell 0 is the customer id and cell 1 the name. Data reloads before the popup
                    ' closes.
                    T_VEN.Text = DR.Cells(0).Value
                    T_VEN_NAME.Text = DR.Cells(1).Value
                    Load_Data()
                    FRM.Close()
            End Select
        End If
    End Sub
End Class
