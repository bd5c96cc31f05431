' Handles the menu, button, keyboard and grid events of a receive-refund form, sending each action
' to a Click_* routine or to a lookup. Lookups run either as modal DIALOG forms from the B_*
' buttons or as a SHOW form embedded under a textbox when Enter is pressed. The CTRL field records
' which textbox opened the embedded picker, and the picker's selection, add-new and closing
' handlers all switch on it. Loading a record takes two steps: set ARR_INDEX(11), then click B_N.
' Grid edits are recalculated through Calculate_Detail, guarded by the Changed flag.
Imports CustomClass
Imports CustomClass.CustomModule
Imports CustomClass.DIALOG
Imports CustomClass.SHOW
Imports MT
Partial Public Class AP_RF
    Inherits System.Windows.Forms.Form

    Public Property Param As List(Of Object)
    Public Property DT_TEMP As DataTable

    Public Sub Click_Post_Delete()
        ' Each guard exits quietly: a True result from MyPermission, no row with status Posted for
        ' this ID, or a True result from SysLockPeriod. The stored procedure runs only after the
        ' user confirms.
        Try
            '=================CHECK PERMISSION====================
            Dim PER As Boolean = MyPermission(FrmRep.AP, Permission.OK, UCase(Me.Name))
            If PER = True Then Exit Sub
            '=====================================================
            If Exist("dorvolio_ap_rf", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = False Then Exit Sub

            If SysLockPeriod("receive refund", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub

            '=================CONFIRM DELETE TRANSACTION==========
            If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.DeletePostTrans, "receive refund", T_ID.Text.Trim) = True Then
                ' Receives the refund ID, the current UID, 0 and the "AP-RF" tag. Afterwards the
                ' same ID is located again and B_N is clicked, so the form reloads the record
                ' through its normal loading path.
                ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0, "P4", "AP-RF")
                Loading_Message(MSG_TYPE.Info, MSG_KEY.Delete, "Delete Posted Transaction")
                ' The slot is set before B_N is clicked so that the value is in place when the
                ' click handler runs. The same pairing is used by the ID lookups below.
                ARR_INDEX(11) = INDEX_NUM("dorvolio_ap_rf", T_ID.Text.Trim, "")
                B_N.PerformClick()
                DR = System.Windows.Forms.DialogResult.OK
            End If
            '=================================================================
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the journal entry behind a posted refund. If the refund is unposted or missing, the
    ''' query returns no rows and nothing happens.
    ''' </summary>
    Public Sub Click_View()
        Dim PER As Boolean = MyPermission(FrmRep.AP, Permission.View, "GL_JE")
        If PER = True Then Exit Sub

        ' COALESCE turns a null int_jid into 0, so a posted refund with no linked journal still
        ' yields one row, and index 0 is looked up.
        Dim tg_id As DataTable = GetTable("dorvolio_ap_rf T", "COALESCE(T.int_jid, 0)", Nothing, New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", _
                                              "=", "Posted"}, Nothing, Nothing)
        If tg_id.Rows.Count > 0 Then
            ' Reuses an open GL_JE child window when there is one, so only one journal form is
            ' shown at a time.
            Dim Child As Form = GetChild("GL_JE", "GL_JE")
            Dim C As GL_JE = Nothing
            If IsNothing(Child) Then
                C = New GL_JE()
            Else
                C = DirectCast(Child, GL_JE)
            End If

            With C
                .BringToFront()
                .MdiParent = F
                .Show()
                ' Index slot 31 is filled before B_N is clicked on the journal form, the same
                ' set-then-click order used for slot 11 on this form.
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", tg_id(0)(0), "")
                .B_N.PerformClick()
            End With
            ' When this form was opened modally it is closed, so the journal form is not left
            ' behind a modal window.
            If Modal = True Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' All menu items share one handler, and the branches compare the sender by reference. The
    ''' final Else is reached only by M_CLOSE, because every other item listed in Handles has its
    ''' own branch.
    ''' </summary>
    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles _
        M_ACTION_1.Click, _
        M_ACTION_2.Click, _
        M_NEW.Click, M_SAVE.Click, M_CLOSE.Click, _
        M_DELETE.Click, M_VIEW.Click, M_ATTACH.Click, _
        M_PRINT.Click, M_AUTO.Click, M_CREDIT_GLACC.Click
        Try
            If sender Is M_NEW Then
                Click_New()
            ElseIf sender Is M_SAVE Then
                Click_Save()
            ElseIf sender Is M_DELETE Then
                Click_Delete()
            ElseIf sender Is M_AUTO Then
                Click_Auto()
            ElseIf sender Is M_CREDIT_GLACC Then
                Click_Credit_GLAcc()
            ElseIf sender Is M_PRINT Then
                Click_Preview()
            ElseIf sender Is M_ACTION_1 Then
                Click_Post()
            ElseIf sender Is M_ACTION_2 Then
                Click_Post_Delete()
            ElseIf sender Is M_VIEW Then
                Click_View()
            ElseIf sender Is M_ATTACH Then
                ' The upload dialog gets the form key and the refund ID. After the dialog closes,
                ' MyAttachFile is called with the folder "AP_RF\<id>", the current status text and
                ' the menu item.
                Dim C As New MT_UPLOAD
                With C
                    .Param.Add("AP_RF")
                    .Param.Add(T_ID.Text.Trim)
                    .ShowDialog()
                    MyAttachFile("AP_RF\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
                End With
            Else
                DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The window title follows the type on every change. Vendor fields and the grid are cleared
    ''' only when the combo has focus, so a value set from code while focus is elsewhere keeps the
    ''' loaded data.
    ''' </summary>
    Public Sub C_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        Me.Text = "Receive Refund - " & C_TYPE.Text.Trim
        If C_TYPE.Focused = True Then
            ClearCtrl(New Control() {T_CUS, T_CUS_NAME, DGV}, True)
            EnableCtrl(False, M_AUTO, M_CREDIT_GLACC)
        End If
    End Sub
    ''' <summary>
    ''' Each lookup except B_ID sets Pro_AddNew and passes "TRUE" as a second parameter. A
    ''' DialogResult of Yes runs the matching MyAddNew routine instead of copying a row.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_ID.Click, B_CUS.Click, B_ACC.Click, _
        B_CLA.Click, B_METH.Click, B_RATE.Click
        If sender Is B_ID Then
            Dim C As New DIALOG
            With C
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_RF"
                .Pro_Param.Add(T_ID.Text.Trim)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                    ARR_INDEX(11) = INDEX_NUM("dorvolio_ap_rf", DR.Cells(0).Value, "")
                    B_N.PerformClick()
                End If
            End With

        ElseIf sender Is B_CUS Then
            Dim C As New DIALOG
            With C
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                .Pro_Param.Add(T_CUS.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case Windows.Forms.DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        ' Vendor ID, name, payment method and currency are copied before
                        ' MyCurrency(2), Load_Press and Calculate_Master run, so those routines
                        ' see the new vendor and currency values.
                        T_CUS.Text = DR.Cells(0).Value
                        T_CUS_NAME.Text = DR.Cells(1).Value
                        T_METH.Text = DR.Cells("Payment Method").Value
                        T_CUR.Text = DR.Cells("Currency").Value
                        MyCurrency(2)
                        Load_Press(DR.Cells(0).Value, T_ID.Text.Trim)
                        Calculate_Master()
                    Case Windows.Forms.DialogResult.Yes
                        MyAddNewVendor()
                End Select
            End With

        ElseIf sender Is B_METH Then
            Dim C As New DIALOG
            With C
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                .Pro_Param.Add(T_METH.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case Windows.Forms.DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_METH.Text = DR.Cells(0).Value
                    Case Windows.Forms.DialogResult.Yes
                        MyAddNewMethod()
                End Select
            End With

        ElseIf sender Is B_ACC Then
            Dim C As New DIALOG
            With C
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(T_ACC.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case Windows.Forms.DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC.Text = DR.Cells(0).Value
                        T_ACC_NAME.Text = DR.Cells(1).Value
                    Case Windows.Forms.DialogResult.Yes
                        MyAddNewAccount(T_ACC)
                End Select
            End With

        ElseIf sender Is B_CLA Then
            Dim C As New DIALOG
            With C
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                .Pro_Param.Add(T_CLA.Text.Trim)
                .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case Windows.Forms.DialogResult.OK
                        Dim DR As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CLA.Text = DR.Cells(0).Value
                        T_CLA_NAME.Text = DR.Cells(1).Value
                    Case Windows.Forms.DialogResult.Yes
                        MyAddNewClass()
                End Select
            End With
        ElseIf sender Is B_RATE Then
            ' Like the other permission checks, a True result from MyPermission ends the click
            ' before the exchange-rate form is created.
            Dim PER As Boolean = MyPermission(FrmRep.AP, Permission.Add, "MT_EXC_RAT")
            If PER = True Then Exit Sub
            Dim C As New MT_EXC_RAT
            C.D_DATE.Value = D_DATE.Value
            C.C_LIST.SetItemChecked(1, True)
            ' SendKeys.Send does not wait for the keys to be handled. These two TABs are queued
            ' before ShowDialog, so they are processed once the rate form's message loop runs.
            SendKeys.Send("{TAB}")
            SendKeys.Send("{TAB}")
            C.Param.Add(T_CUR.Text.Trim)
            ' Currency and totals are refreshed only when the rate form returns OK.
            If C.ShowDialog() = Windows.Forms.DialogResult.OK Then
                MyCurrency(2)
                Calculate_Master()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leaving the date runs the same currency and total refresh used after a vendor or rate
    ''' change.
    ''' </summary>
    Public Sub D_DATE_Leave(sender As Object, e As EventArgs) Handles D_DATE.Leave
        MyCurrency(2)
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Only Enter opens the picker. sender is typed Object, so Left and Bottom are resolved at run
    ''' time.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress, _
        T_ACC.KeyPress, T_CLA.KeyPress, T_METH.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then
                Dim L As Integer = sender.Left
                If sender Is T_METH Then
                    ' The payment-method picker is aligned to T_ACC's left edge instead of its own
                    ' textbox.
                    L = T_ACC.Left
                End If

                Dim F As New SHOW
                F.TopLevel = False
                F.Pro_TextBox = sender
                F.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom
                F.Location = New Point(L, sender.Bottom - 1)
                ' The picker spans from the left edge to T_DESC's right edge. For example, with L
                ' = 120 and T_DESC.Right = 640 it is 520 pixels wide.
                F.Width = T_DESC.Right - L
                With F
                    Dim Grid As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' These handlers are attached to this picker instance. Each one reads CTRL to
                    ' know which field the picker serves.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler Grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler Grid.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew

                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_RF"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_PER_ID
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_METH Then
                        CTRL = CTRL_KEYPRESS.T_METH
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(T_METH.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If

                    ' The picker is added as a child control, so it is later found again by the
                    ' name "SHOW".
                    Me.Controls.Add(F) : .BringToFront() : .Show()
                    .DGV.Focus()
                    ' With no rows, the picker closes and a warning is shown. With exactly one
                    ' row, that row is taken at once, as if it had been double-clicked.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.NoItem)
                        Case 1
                            DoubleClick_KeyPress(Grid)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the picker before opening the add-new form for the field it served. The T_ID lookup
    ''' has no case here, so for it the picker only closes.
    ''' </summary>
    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        With TryCast(Controls("SHOW"), Form)
            .Close()
            Me.Refresh()
            Select Case CTRL
                Case CTRL_KEYPRESS.T_PER_ID
                    MyAddNewVendor()
                Case CTRL_KEYPRESS.T_CLA
                    MyAddNewClass()
                Case CTRL_KEYPRESS.T_ACC
                    MyAddNewAccount(T_ACC)
                Case CTRL_KEYPRESS.T_METH
                    MyAddNewMethod()
            End Select
        End With
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header cells report index -1, so double-clicks on headers are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the textbox that opened the picker. DoubleClick_KeyPress ends each case
    ''' with Close, so this also runs after every selection.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_PER_ID
                T_CUS.Focus()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Focus()
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' If no row is selected, nothing is copied and the picker stays open. The vendor case mirrors
    ''' the B_CUS branch of Button_Click.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        With TryCast(Controls("SHOW"), Form)
            Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
            If DGV.SelectedRows.Count > 0 Then
                Dim DR As DataGridViewRow = DGV.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_ID
                        ARR_INDEX(11) = INDEX_NUM("dorvolio_ap_rf", DR.Cells(0).Value, "")
                        B_N.PerformClick()
                        .Close()
                    Case CTRL_KEYPRESS.T_PER_ID
                        T_CUS.Text = DR.Cells(0).Value
                        T_CUS_NAME.Text = DR.Cells(1).Value
                        T_METH.Text = DR.Cells("Payment Method").Value
                        T_CUR.Text = DR.Cells("Currency").Value
                        MyCurrency(2)
                        Load_Press(DR.Cells(0).Value, T_ID.Text.Trim)
                        Calculate_Master()
                        .Close()
                    Case CTRL_KEYPRESS.T_METH
                        T_METH.Text = DR.Cells(0).Value
                        .Close()
                    Case CTRL_KEYPRESS.T_ACC
                        T_ACC.Text = DR.Cells(0).Value
                        T_ACC_NAME.Text = DR.Cells(1).Value
                        .Close()
                    Case CTRL_KEYPRESS.T_CLA
                        T_CLA.Text = DR.Cells(0).Value
                        T_CLA_NAME.Text = DR.Cells(1).Value
                        .Close()
                End Select
            End If
        End With
    End Sub

    ''' <summary>
    ''' The Delete key recalculates using the position of the current cell.
    ''' </summary>
    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub
    ''' <summary>
    ''' Changed works as a one-shot latch: it is set before Calculate_Detail, so any
    ''' CellValueChanged raised while Calculate_Detail runs finds it True and is skipped. Column 10
    ''' always clears the latch, so its changes are recalculated every time. Other changes wait
    ''' until CellBeginEdit clears the latch.
    ''' </summary>
    Public Sub DGV_Changed(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            If e.ColumnIndex = 10 Then Changed = False
            If Changed = False Then
                Changed = True
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starting a user edit clears the latch, so the value change that follows is recalculated
    ''' once.
    ''' </summary>
    Public Sub DGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV.CellBeginEdit
        Changed = False
    End Sub

End Class
