' Wires the debit-note form's controls to their actions: record paging buttons, menu items, a type
' combo, lookup buttons and the Enter key in lookup text boxes. Paging buttons pass the form's
' shared table, field, order, condition and counter values plus the AP_DN offset to a move
' routine, then refresh through Pagination. Lookup buttons open a modal DIALOG driven by a stored
' procedure name and parameters: OK copies cells of the selected row into the form, while Yes
' starts an add-new routine. Pressing Enter in a lookup box instead embeds a SHOW form under the
' box, records which box opened it in CTRL, and attaches the Temp_ handlers that act on a choice.
' Choosing a record through B_ID stores an index and then simulates a Next click, so it reuses the
' paging path.
Imports CustomClass.CustomModule
Imports System.Windows.Forms
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

#Region "SORTING AND MOVING"
    'Move Button and Sort Column in Grid View
    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        ' Every move routine gets the same arguments; only the clicked button picks which one
        ' runs. An exception from a move or from Pagination is caught and shown as a warning with
        ' the exception text.
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET._AP_DN, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET._AP_DN, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET._AP_DN, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET._AP_DN, Ctr, Cond, 0)
            End If
            ' Runs after whichever move ran, using the trimmed ID and type text.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE._Warning, MSG_KEY._TheFirstRecord_, ex.Message)
        End Try
    End Sub
#End Region
#Region "MENU CLICK"
    ''' <summary>
    ''' Dispatch is by reference identity of sender; a sender that matches no branch does nothing.
    ''' </summary>
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_CLOSE.Click, M_DELETE.Click, M_EXP.Click, M_IMP.Click, M_VIEW.Click, M_PRINT.Click, M_SAVE.Click, M_ACTION_2.Click, M_ACTION_1.Click, M_COPY_2.Click, M_COPY_1.Click, M_ATTACH.Click, M_PUR.Click, M_T1.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_T1 Then
            Click_Transaction(sender)
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_PUR Then
            Click_Apply()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog gets "AP_DN" and the current ID as parameters. MyAttachFile then
            ' runs with the path "AP_DN\" plus the ID, whatever result the dialog returned.
            Dim Frm As New MT.MT_UPLOAD
            With Frm
                .Param.Add("AP_DN")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
            End With
            MyAttachFile("AP_DN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        ElseIf sender Is M_IMP Then
            ' A True result from MyPermission or MyPermissionHideCost ends the handler, so both
            ' must return False before the import dialog opens; the export branch applies the same
            ' two checks.
            If MyPermission(FrmRep.FR, Permission._Import, UCase(Me.Name)) Then Exit Sub
            If MyPermissionHideCost() Then Exit Sub
            Dim FRM As New IE.SYS_IE(IE.SYS_IE.IMP_EXP._Import, IE.SYS_IE.FORM_NAME._AP_DN, "debit note")
            FRM.Text = "Debit Note"
            FRM.ShowDialog()
        ElseIf sender Is M_EXP Then
            If MyPermission(FrmRep.FR, Permission._Export, UCase(Me.Name)) Then Exit Sub
            If MyPermissionHideCost() Then Exit Sub
            Dim FRM As New IE.SYS_IE(IE.SYS_IE.IMP_EXP._Export, IE.SYS_IE.FORM_NAME._AP_DN, "debit note")
            FRM.Text = "Debit Note"
            FRM.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
#End Region
#Region "SELECTED INDEX CHANGED"
    Public Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' Rebuilds DGV's layout from the "AP-DN" key and the newly selected type text.
        If sender Is Me.C_TYPE Then GridProperty("AP-DN", TryCast(sender, ComboBox).Text.Trim, DGV)
    End Sub
#End Region
#Region "BUTTON CLICK"
    Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_VEN.Click, B_ID.Click, B_CLA.Click, B_TERM.Click
        Try
            If sender Is B_ID Then
                Dim Frm As New DIALOG()
                With Frm
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_DN"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Reads the first selected row once the dialog returns OK; if no row is
                        ' selected the indexer throws and the catch shows a warning.
                        Dim Row = CType(.dgv, DataGridView).SelectedRows.Item(0)
                        ' Looks up an index from the chosen row's first cell and stores it in the
                        ' AP_DN slot. The Next click then runs Pagination_Click's MOVE_N branch
                        ' with the same OFFSET._AP_DN and refreshes the form.
                        ARR_INDEX(OFFSET._AP_DN) = INDEX_NUM("dorvolio_ap_dn", Row.Cells.Item(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_VEN Then
                Dim Frm As New DIALOG()
                With Frm
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                    .Pro_Param.Add(T_VEN.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    ' OK fills the fields, Yes starts the add-new routine, and any other result
                    ' leaves the form unchanged.
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Row = CType(.dgv, DataGridView).SelectedRows.Item(0)
                            T_VEN.Text = Row.Cells.Item(0).Value
                            T_VEN_NAME.Text = Row.Cells.Item(1).Value
                            ' The result set must include columns named "Payment Term" and
                            ' "Currency". The term is set before the due date is derived from it
                            ' and the document date, and the currency is set before MyCurrency and
                            ' Calculate_Master run, so both see the new vendor's values.
                            T_TERM.Text = Row.Cells("Payment Term").Value
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                            T_CUR.Text = Row.Cells.Item("Currency").Value
                            MyCurrency(2)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewVendor()
                    End Select
                End With
            ElseIf sender Is B_TERM Then
                Dim Frm As New DIALOG()
                With Frm
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Row = CType(.dgv, DataGridView).SelectedRows.Item(0)
                            T_TERM.Text = Row.Cells.Item(0).Value
                            ' The due date is recomputed from the new term and the current
                            ' document date.
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewTerm()
                    End Select
                End With
            ElseIf sender Is B_CLA Then
                Dim Frm As New DIALOG()
                With Frm
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Row = CType(.dgv, DataGridView).SelectedRows.Item(0)
                            T_CLA.Text = Row.Cells.Item(0).Value
                            T_CLA_NAME.Text = Row.Cells.Item(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(Nothing)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE._Warning, MSG_KEY._TheFirstRecord_, ex.Message)
        End Try
    End Sub
#End Region
#Region "KEY PRESS"
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_VEN.KeyPress, T_CLA.KeyPress, T_TERM.KeyPress
        Try
            ' Only Enter opens the lookup; other keys pass through unchanged.
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim LEFT = CInt(sender.Left)
                ' The term popup is aligned to the vendor box's left edge rather than its own. The
                ' width always reaches DGV's right edge: with LEFT 120 and DGV.Right 800 the popup
                ' is 680 wide.
                If sender Is T_TERM Then
                    LEFT = T_VEN.Left
                End If
                Dim Frm As New SHOW
                With Frm
                    ' Not being top level lets the form be added to Me.Controls and sit on this
                    ' form as a child control.
                    .TopLevel = False
                    .Pro_TextBox = CType(sender, TextBox)
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .Location = New Point(LEFT, sender.Bottom - 1)
                    .Width = DGV.Right - LEFT
                    Dim Grid = TryCast(.Controls.Item("dgv"), CustomDataGridView)

                    ' The handlers are attached before the popup is shown, so the single-row
                    ' auto-pick below already goes through them.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler Grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler Grid.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew

                    ' CTRL is set to match the sender before the popup appears, recording which
                    ' lookup is open; the procedure name and parameters match those the button
                    ' lookups use.
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_DN"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_VEN Then
                        CTRL = CTRL_KEYPRESS.T_VEN
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        .Pro_Param.Add(T_VEN.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_TERM Then
                        CTRL = CTRL_KEYPRESS.T_TERM
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                        .Pro_Param.Add(T_TERM.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    Me.Controls.Add(Frm)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' The row count is checked after Show. Zero rows closes the popup and reports
                    ' no result, one row is picked at once through DoubleClick_KeyPress, and with
                    ' more rows the popup stays open for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE._Information, MSG_KEY._NoResultFound)
                        Case 1
                            DoubleClick_KeyPress(Grid)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE._Warning, MSG_KEY._TheFirstRecord_, ex.Message)
        End Try
    End Sub
#End Region
End Class
