' Lookup support for the AP_PY form: buttons, Enter in the header text boxes, and F5/F12 in grid
' cells each open a pick-list fed by a named stored procedure and a parameter list. The parameter
' list starts with the current text as a filter; master lists add "TRUE" as a second parameter.
' The modal DIALOG copies the chosen row straight into text boxes or grid cells. The embedded SHOW
' form hands its pick to DoubleClick_KeyPress. The shared field CTRL records which control opened
' SHOW, so Temp_AddNew and Temp_Form_Closing later know which add-new routine to call and where
' focus belongs.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

#Region "KEYPRESS"
    ''' <summary>
    ''' Each branch is chosen by comparing the sender with a button and builds a fresh DIALOG. Any
    ''' exception, including indexing SelectedRows(0) when nothing is selected, is caught at the end
    ''' and shown as an error message rather than propagated.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_CLA.Click, B_ACC.Click, B_ID.Click, B_VEN.Click, B_PAID.Click, B_METH.Click, B_RATE.Click
        Try
            If sender Is B_ID Then
                ' The document lookup sets no Pro_AddNew, so only an OK result is handled here.
                Dim T As New DIALOG
                With T
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PY"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog() = DialogResult.OK Then
                        Dim D As DataGridViewRow = .dgv.SelectedRows(0)
                        ' The chosen document id is turned into a position by INDEX_NUM and stored
                        ' in ARR_INDEX(10). Clicking B_N then lets that button's handler load the
                        ' record at this position.
                        ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", D.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With

            ElseIf sender Is B_VEN Then
                Dim T As New DIALOG
                With T
                    ' With Pro_AddNew set, a Yes result is treated as a request to create a new
                    ' vendor instead of picking one.
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                    .Pro_Param.Add(T_VEN.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim ROW_SELECT As DataGridViewRow = .dgv.SelectedRows(0)
                            T_VEN.Text = ROW_SELECT.Cells(0).Value
                            T_VEN_NAME.Text = ROW_SELECT.Cells(1).Value
                            ' These two cells are read by column header, so the vendor procedure's
                            ' result must carry "Payment Method" and "Currency" columns.
                            T_METH.Text = ROW_SELECT.Cells("Payment Method").Value
                            T_CUR.Text = ROW_SELECT.Cells("Currency").Value
                            ' The order matters: currency is set before MyCurrency(2), and
                            ' Calculate_Master runs last so totals use the currency and the lines
                            ' Load_Press just loaded for this vendor and document id.
                            MyCurrency(2)
                            Load_Press(ROW_SELECT.Cells(0).Value, T_ID.Text.Trim)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewVendor()
                    End Select
                End With
            ElseIf sender Is B_METH Then
                Dim T As New DIALOG
                With T
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    .Pro_Param.Add(T_METH.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim ROW_SELECT As DataGridViewRow = .dgv.SelectedRows(0)
                            T_METH.Text = ROW_SELECT.Cells(0).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewMethod()
                    End Select
                End With
            ElseIf sender Is B_ACC Then
                Dim T As New DIALOG
                With T
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim ROW_SELECT As DataGridViewRow = .dgv.SelectedRows(0)
                            T_ACC.Text = ROW_SELECT.Cells(0).Value
                            T_ACC_NAME.Text = ROW_SELECT.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            ' Passing Nothing marks a header-level add; the grid paths pass the
                            ' current row instead.
                            MyAddNewAccount(Nothing)
                    End Select
                End With
            ElseIf sender Is B_CLA Then
                Dim T As New DIALOG
                With T
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim ROW_SELECT As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CLA.Text = ROW_SELECT.Cells(0).Value
                            T_CLA_NAME.Text = ROW_SELECT.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(Nothing)
                    End Select
                End With
            ElseIf sender Is B_PAID Then
                ' The history dialog receives the document type "AP-PY", the document id and the
                ' decimal count as parameters, plus labels describing the current document.
                Dim T As New AP_PY_HIS_2
                With T
                    .Params.Add("AP-PY")
                    .Params.Add(T_ID.Text.Trim)
                    .Params.Add(P_DEC_AMT_FOR)
                    .L_1.Text = T_ID.Text.Trim
                    .L_2.Text = T_REF.Text.Trim
                    .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                    ' A name is appended only when present, giving "id - name", or just "id" when
                    ' the name box is blank.
                    .L_4.Text = T_VEN.Text.Trim & If(T_VEN_NAME.Text.Trim <> "", " - " & T_VEN_NAME.Text.Trim, "")
                    .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                    ' The shown total is discount + applied + cash, each parsed with P_DEC_AMT_FOR
                    ' decimals and formatted the same way. For example, 10 + 20 + 70 is shown as
                    ' 100 at that precision.
                    .L_6.Text = ToDoubleFormat(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                    .L_CUR1.Text = T_CUR.Text.Trim
                    .L_CUR2.Text = T_CUR.Text.Trim
                    .L_CUR3.Text = T_CUR.Text.Trim
                    .ShowDialog()
                End With

            ElseIf sender Is B_RATE Then
                ' The sub exits when MyPermission returns True, so the rate form opens only on a
                ' False result.
                If MyPermission(FrmRep.ALL, Permission.QUERY, "MT_EXC_RAT") = True Then Exit Sub
                Dim T As New MT.MT_EXC_RAT
                T.D_DATE.Value = D_DATE.Value
                T.C_LIST.SetItemChecked(1, True)
                ' The keys are queued before the modal form opens, so they reach whichever control
                ' holds focus once that form's message loop runs.
                SendKeys.Send("{TAB}")
                SendKeys.Send("{TAB}")
                T.Param.Add(T_CUR.Text.Trim)
                ' A confirmed rate change reloads the currency and recalculates the totals with
                ' the new rate.
                If T.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
#End Region
#Region "GRID"
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        ' The edited row is the one holding the current cell. BTN_GRID.Tag holds a column name and
        ' selects the lookup.
        Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

        Select Case BTN_GRID.Tag
            Case "Account Id"
                Dim T As New DIALOG
                With T
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(ROW.Cells("Account Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim ROW_SELECT As DataGridViewRow = .dgv.SelectedRows(0)
                            ROW.Cells("Account Id").Value = ROW_SELECT.Cells(0).Value
                            ROW.Cells("Account Name").Value = ROW_SELECT.Cells(1).Value
                            ' A new account line takes its class by default: the first row copies
                            ' the header class, and every later row copies the row above. Row 3,
                            ' for example, inherits row 2's Class Id.
                            If ROW.Index = 0 Then
                                ROW.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim ROW1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                ROW.Cells("Class Id").Value = ROW1.Cells("Class Id").Value
                            End If
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewAccount(ROW)
                    End Select
                End With
            Case "Description"
                Dim CELL As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                ' The description editor opens with the cell text minus trailing spaces and writes
                ' back the edited text trimmed the same way, only on OK.
                Dim T As DESC = New DESC(NullOK(CELL.Value).TrimEnd)
                If T.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    CELL.Value = T.T_DESC.Text.TrimEnd
                End If
            Case "Class Id"
                Dim T As New DIALOG
                With T
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(ROW.Cells("Class Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim ROW_SELECT As DataGridViewRow = .dgv.SelectedRows(0)
                            ROW.Cells("Class Id").Value = ROW_SELECT.Cells(0).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(ROW)
                    End Select
                End With
        End Select
        ' Focus returns to the grid whichever branch ran, including when the Tag matched no case.
        DGV.Select()
    End Sub
    ''' <summary>
    ''' Only Enter acts. SHOW is hosted as a child control (TopLevel False) rather than a window,
    ''' dropped below the text box and stretched to the grid's right edge. CTRL records the source
    ''' so the shared Temp_* handlers can route later events.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress, T_ACC.KeyPress, T_CLA.KeyPress, T_VEN.KeyPress, T_METH.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim pLeft As Integer = sender.Left
                ' The payment method list is aligned with T_ACC's left edge instead of its own
                ' box.
                If sender Is T_METH Then pLeft = T_ACC.Left
                Dim f As New SHOW
                With f
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
                    ' Placing it one pixel above the box's bottom makes the list overlap the text
                    ' box border.
                    .Location = New Point(pLeft, sender.Bottom - 1)
                    .Width = DGV.Right - pLeft
                    Dim dg As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' These handlers tie the list back to this form: closing restores focus, a
                    ' double-click or Enter takes the pick, and B_ADD starts an add-new.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler dg.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler dg.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PY"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_VEN Then
                        CTRL = CTRL_KEYPRESS.T_VEN
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        .Pro_Param.Add(T_VEN.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_METH Then
                        CTRL = CTRL_KEYPRESS.T_METH
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(T_METH.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    Controls.Add(f)
                    f.BringToFront()
                    f.Show()
                    f.DGV.Focus()
                    ' The row count is checked after Show. With no rows, the list closes and an
                    ' information message appears. With exactly one row, that row is taken at
                    ' once. With more rows, the list stays open for the user.
                    Select Case f.DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.NORMAL)
                        Case 1
                            DoubleClick_KeyPress(dg)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
#End Region
#Region "KEYPRESS GRID_EDIT"
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        ' The grid reuses one editing TextBox across cells, so the KeyDown handler is removed
        ' before being added. Without that, each edit would stack another copy and F5/F12 would
        ' fire several times.
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        ' F5 does the same as clicking the grid button. F12 opens the inline list over the grid
        ' instead.
        If e.KeyCode = Keys.F5 Then
            BTN_GRID.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            Dim f As New SHOW
            With f
                .TopLevel = False
                .Pro_TextBox = TXT_GRID
                .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
                Dim dg As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                AddHandler .FormClosing, AddressOf Temp_Form_Closing
                AddHandler dg.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler dg.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                ' The editing box's Tag is compared with column names. Account and class cells get
                ' a list, and their CTRL values mark them as detail lookups.
                Select Case TXT_GRID.Tag
                    Case "Account Id"
                        CTRL = CTRL_KEYPRESS.T_ACC_DET
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(TXT_GRID.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "Class Id"
                        CTRL = CTRL_KEYPRESS.T_CLA_DET
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(TXT_GRID.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ' Item Name and Description cells open no list.
                    Case "Item Name", "Description"
                        Exit Sub
                    Case Else
                        ' For any other column, F12 moves the current cell to the first cell of
                        ' the last row and shows no list.
                        If DGV.RowCount > 0 Then
                            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            Exit Sub
                        End If
                End Select
                Controls.Add(f)
                ' Placement follows the cell's position in the grid. In the lower half, the list
                ' fills the space between the grid top and the cell. Otherwise it fills the space
                ' below the cell. Example: with a grid height of 400 and a cell at Y 250, 250 >
                ' 200, so the list is 250 high and sits at the grid top.
                Dim db As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                If db.Y > DGV.Height / 2 Then
                    .Size = New Size(DGV.Width - db.Left, db.Y)
                    .Location = New Point(db.X + DGV.Left, 0 + DGV.Top)
                Else
                    .Size = New Size(DGV.Width - db.Left, DGV.Height - db.Bottom + 1)
                    .Location = New Point(db.X + DGV.Left, db.Y + db.Height - 1 + DGV.Top)
                End If
                f.BringToFront()
                f.Show()
                f.DGV.Focus()
                Select Case f.DGV.RowCount
                    Case 0
                        .Close()
                        Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.NORMAL)
                    Case 1
                        DoubleClick_KeyPress(dg)
                End Select
            End With
        End If
    End Sub
#End Region
#Region "TEMP FORM"
    ''' <summary>
    ''' The embedded list is found by its control name "SHOW". Closing it also runs
    ''' Temp_Form_Closing, which moves focus first; Refresh then repaints before the add-new dialog.
    ''' CTRL picks the routine, and detail cases pass the grid's current row.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As Form = TryCast(Controls("SHOW"), Form)
        f.Close()
        Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN
                MyAddNewVendor()
            Case CTRL_KEYPRESS.T_METH
                MyAddNewMethod()
            Case CTRL_KEYPRESS.T_ACC_DET
                MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ACC
                MyAddNewAccount(Nothing)
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
        End Select
    End Sub
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Indexes of -1 mean a header cell was clicked, which selects nothing.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Enter in the list behaves like a double-click on its row.
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Focus goes back to the header box that opened the list. The detail cases fall to Else
        ' and return focus to the grid.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_VEN
                T_VEN.Focus()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Focus()
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
#End Region
End Class
