' Event handlers for the pay-refund form: menu items, lookup buttons, Enter-key lookups and grid
' edits are routed here into the form's save, post, view and recalculation routines. Record
' navigation sets a slot in ARR_INDEX and then clicks B_N, so the slot must be written before that
' click. Enter-key lookups open a SHOW form inside this form; the CTRL field records which text
' box opened it, and the grid, add-new and closing handlers read CTRL to decide which fields to
' fill or focus. Grid recalculation uses the Changed flag so that cell writes made during a
' recalculation do not start another one.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the posting of the current refund. The method stops silently when MyPermission
    ''' returns True, when the record is not in Posted status, or when SysLockPeriod reports the
    ''' date's period as locked. Otherwise the user confirms and the reversal stored procedure runs.
    ''' Any exception is shown as an error message instead of being raised.
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.AR_02, Permission.DeletePost, UCase(Name)) Then
                Exit Sub
            End If
            ' Only a record whose var_status is Posted goes on; any other status falls through
            ' with no message.
            If Exist("dorvolio_ar_rf", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If SysLockPeriod("pay refund", T_ID.Text.Trim, D_DATE.Value.Date) Then
                    Exit Sub
                End If
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Savely, "pay refund", T_ID.Text.Trim) Then
                    ' P3 is passed as 0 and P4 as the form code AR-RF; P2 is the current user id.
                    ExecuteProcedue("DORVOLIO_PRO_POST_REFUND_2", New Object() {"P1", T_ID.Text.Trim, "P2", UID, "P3", 0, "P4", "AR-RF"})
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.SaveSucces, "Delete Posted Transaction")
                    ' Reloads the same record so the form shows its new status. The slot is
                    ' written first because the click on B_N comes after it.
                    ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                    DR = DialogResult.OK
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Errors, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the general-ledger journal linked to the current posted refund. The lookup returns one
    ''' COALESCE'd journal id per matching row, so a posted record with a null int_jid still yields
    ''' a row with id 0. An unposted record yields no rows and nothing happens.
    ''' </summary>
    Public Sub Click_View()

        If MyPermission(FrmRep.AR_02, Permission.ViewJornal, "GL_JE") Then
            Exit Sub
        End If

        Dim DT As DataTable = GetTable("dorvolio_ar_rf T", _
                                       "COALESCE(T.int_jid, 0)", Nothing, _
                                       New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND", _
                                               "T.var_status", "=", "Posted"}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            ' Reuses an already open GL_JE child window if there is one, so repeated views do not
            ' stack duplicate journal forms.
            Dim CHILD As Form = GetChild("GL_JE", "GL_JE")
            Dim FRM As GL_JE = Nothing
            If IsNothing(CHILD) Then
                FRM = New GL_JE
            Else
                FRM = CType(CHILD, GL_JE)
            End If
            With FRM
                .BringToFront()
                .MdiParent = CustomModule.F
                .Show()
                ' Slot 31 is the journal form's navigation slot. It is set after Show and before
                ' that form's B_N click so the click loads the linked journal.
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", DT(0).Item(0), "")
                .B_N.PerformClick()
            End With
            FRM = Nothing
            ' When this form was opened modally it closes itself, leaving the journal window in
            ' front.
            If Modal Then
                Close()
            End If
        Else : Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The caption always follows the selected type. Customer fields and grid lines are cleared
    ''' only when the combo has focus, so a type change made from code, without user focus, keeps
    ''' the loaded data.
    ''' </summary>
    Public Sub C_TYPE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        Text = "Pay Refund - " + C_TYPE.Text.Trim
        If C_TYPE.Focused Then
            ClearCtrl(New Control() {T_CUS, T_CUS_NAME, DGV}, True)
            EnableCtrl(False, New ToolStripMenuItem() {M_AUTO, M_CREDIT_GLACC})
        End If
    End Sub
    ''' <summary>
    ''' A single handler for every menu item: it dispatches on the identity of the sender. Any
    ''' sender not matched, which here is M_CLOSE, cancels and closes the form. Exceptions from the
    ''' called routines are reported as error messages.
    ''' </summary>
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_ACTION_1.Click, M_ACTION_2.Click, M_SAVE.Click, M_CLOSE.Click, M_NEW.Click, M_DELETE.Click, M_VIEW.Click, M_ATTACH.Click, M_PRINT.Click, M_AUTO.Click, M_CREDIT_GLACC.Click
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

                Dim F As New MT.MT_UPLOAD
                With F
                    ' The upload dialog gets the form code and the record id as its two
                    ' parameters. After it closes, MyAttachFile refreshes the attachment state
                    ' from the folder path AR_RF\<id>.
                    .Param.Add("AR_RF") : .Param.Add(T_ID.Text.Trim)
                    .ShowDialog()
                    MyAttachFile("AR_RF\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
                End With
            Else : DialogResult = DialogResult.Cancel : Close()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Errors, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup buttons. Each opens a DIALOG backed by a stored procedure, seeded with the field's
    ''' current text. On OK the first selected row fills the fields; a Yes result (the dialog's
    ''' add-new path) opens the matching add-new routine instead.
    ''' </summary>
    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_ID.Click, B_ACC.Click, B_CLA.Click, B_CUS.Click, B_METH.Click, B_RATE.Click
        If sender Is B_ID Then
            Dim F As New DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_RF"
                .Pro_Param.Add(T_ID.Text.Trim)
                If .ShowDialog = DialogResult.OK Then
                    Dim dic As DataGridViewRow = .dgv.SelectedRows(0)
                    ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", dic.Cells(0).Value, "")
                    B_N.PerformClick()
                End If
            End With
        ElseIf sender Is B_CUS Then
            Dim F As New DIALOG
            With F
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                ' The second parameter "TRUE" is passed the same way to every master-data lookup
                ' in this file.
                .Pro_Param.Add(T_CUS.Text.Trim) : .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DIC As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CUS.Text = DIC.Cells(0).Value
                        T_CUS_NAME.Text = DIC.Cells(1).Value
                        ' Choosing a customer also brings in its payment method and currency by
                        ' column name. The exchange rate is then refreshed, the customer's lines
                        ' are loaded for this refund id, and totals are recalculated, in that
                        ' order.
                        T_METH.Text = DIC.Cells("Payment Method").Value
                        T_CUR.Text = DIC.Cells("Currency").Value
                        MyCurrency(2)
                        Load_Press(DIC.Cells(0).Value, T_ID.Text.Trim)
                        Calculate_Master()
                    Case DialogResult.Yes : MyAddNewCustomer()
                End Select
            End With

        ElseIf sender Is B_METH Then
            Dim F As New DIALOG
            With F
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                .Pro_Param.Add(T_METH.Text.Trim) : .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DIC As DataGridViewRow = .dgv.SelectedRows(0)
                        T_METH.Text = DIC.Cells(0).Value
                    Case DialogResult.Yes : MyAddNewMethod()
                End Select
            End With

        ElseIf sender Is B_ACC Then
            Dim F As New DIALOG
            With F
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                .Pro_Param.Add(T_ACC.Text.Trim) : .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DIC As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC.Text = DIC.Cells(0).Value
                        T_ACC_NAME.Text = DIC.Cells(1).Value
                    Case DialogResult.Yes : MyAddNewAccount(T_ACC)
                End Select
            End With
        ElseIf sender Is B_CLA Then
            Dim F As New DIALOG
            With F
                .Pro_AddNew = True
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                .Pro_Param.Add(T_CLA.Text.Trim) : .Pro_Param.Add("TRUE")
                .ShowDialog()
                Select Case .DialogResult
                    Case DialogResult.OK
                        Dim DIC As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CLA.Text = DIC.Cells(0).Value
                        T_CLA_NAME.Text = DIC.Cells(1).Value
                    Case DialogResult.Yes : MyAddNewClass()
                End Select
            End With
        ElseIf sender Is B_RATE Then
            ' Adding an exchange rate needs the AddNew permission on MT_EXC_RAT; a True result
            ' stops here.
            If MyPermission(FrmRep.AR_02, Permission.AddNew, "MT_EXC_RAT") Then
                Exit Sub
            End If
            Dim F As New MT.MT_EXC_RAT
            F.D_DATE.Value = D_DATE.Value
            ' Prefills the rate form with this document's date and ticks list item 1 before it is
            ' shown.
            F.C_LIST.SetItemChecked(1, True)
            ' These keystrokes are sent before the modal dialog opens, so they go to whichever
            ' window is active when they are processed.
            SendKeys.Send("{TAB}")
            SendKeys.Send("{TAB}")
            F.Param.Add(T_CUR.Text.Trim)
            ' Only a confirmed rate triggers a rate refresh and recalculation.
            If F.ShowDialog = DialogResult.OK Then
                MyCurrency(2)
                Calculate_Master()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The rate is looked up for the document date, so leaving the date picker refetches it and
    ''' recomputes totals.
    ''' </summary>
    Public Sub D_DATE_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles D_DATE.Leave
        MyCurrency(2)
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Enter in a lookup text box opens an inline SHOW list, placed as a child control just below
    ''' the box. It spans to the right edge of T_DESC. Other handlers find this panel through
    ''' Controls("SHOW"), so they depend on the instance using that name.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CLA.KeyPress, T_ACC.KeyPress, T_CUS.KeyPress, T_METH.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim XLocation As Integer = sender.Left
                ' T_METH's list is aligned to T_ACC's left edge rather than its own.
                If sender Is T_METH Then
                    XLocation = T_ACC.Left
                End If
                Dim DLG As New SHOW
                With DLG
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .Location = New Point(XLocation, sender.Bottom - 1)
                    .Width = T_DESC.Right - XLocation
                    ' This local DGV hides the form's own grid inside this block; it is the list
                    ' panel's grid.
                    Dim DGV As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                    ' CTRL stores the source field for the later double-click, Enter, add-new and
                    ' closing handlers. Each branch also picks the stored procedure and seeds it
                    ' with the box text.
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_RF"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_PER_ID
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim) : .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim) : .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim) : .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_METH Then
                        CTRL = CTRL_KEYPRESS.T_METH
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(T_METH.Text.Trim) : .Pro_Param.Add("TRUE")
                    End If
                    Me.Controls.Add(DLG)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' No matching rows closes the panel with a warning. Exactly one row is picked
                    ' automatically, as if double-clicked. Two or more rows wait for the user to
                    ' choose.
                    Select Case .DGV.RowCount
                        Case 0 : .Close() : Loading_Message(MSG_TYPE.Warning, MSG_KEY.NoData)
                        Case 1 : DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Errors, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The panel is closed and the form repainted before the add-new routine for the CTRL field
    ''' opens. A T_ID source has no case, so it only closes the panel.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DLG As Form = TryCast(Controls("SHOW"), Form)
        DLG.Close()
        Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_PER_ID : MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_CLA : MyAddNewClass()
            Case CTRL_KEYPRESS.T_ACC : MyAddNewAccount(T_ACC)
            Case CTRL_KEYPRESS.T_METH : MyAddNewMethod()
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' An index of -1 means a header was clicked, not a data cell, so nothing is selected.
        If (e.RowIndex <> -1 And e.ColumnIndex <> -1) Then
            DoubleClick_KeyPress(sender)
        End If

    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Return : DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' When the list panel closes by any path, focus returns to the text box that opened it.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_PER_ID : T_CUS.Focus()
            Case CTRL_KEYPRESS.T_METH : T_METH.Focus()
            Case CTRL_KEYPRESS.T_ACC : T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CLA : T_CLA.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Applies the first selected row of the list panel to the field named by CTRL, then closes the
    ''' panel. With no selected row nothing changes and the panel stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim DLG As Form = TryCast(Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim DIC As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' Record navigation: slot 22 is set before B_N is clicked, and the panel is
                    ' closed last.
                    ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", DIC.Cells(0).Value, "")
                    B_N.PerformClick()
                    DLG.Close()
                ' This case does the same work as the customer branch of Button_Click, in the same
                ' order.
                Case CTRL_KEYPRESS.T_PER_ID
                    T_CUS.Text = DIC.Cells(0).Value
                    T_CUS_NAME.Text = DIC.Cells(1).Value
                    T_METH.Text = DIC.Cells("Payment Method").Value
                    T_CUR.Text = DIC.Cells("Currency").Value
                    MyCurrency(2)
                    Load_Press(DIC.Cells(0).Value, T_ID.Text.Trim)
                    Calculate_Master()
                    DLG.Close()
                Case CTRL_KEYPRESS.T_METH
                    T_METH.Text = DIC.Cells(0).Value : DLG.Close()
                Case CTRL_KEYPRESS.T_ACC
                    T_ACC.Text = DIC.Cells(0).Value : T_ACC_NAME.Text = DIC.Cells(1).Value : DLG.Close()
                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = DIC.Cells(0).Value : T_CLA_NAME.Text = DIC.Cells(1).Value : DLG.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Pressing Delete on a line recalculates from the current cell's column and row; with no
    ''' current cell nothing happens.
    ''' </summary>
    Public Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub
    ''' <summary>
    ''' Changed guards against re-entry: the first committed value change after an edit begins sets
    ''' it and calls Calculate_Detail once. Cell writes made by that call then skip. A change in
    ''' column 10, however, always resets the flag and recalculates. For example, editing column 3
    ''' runs Calculate_Detail(3, row); if that call writes column 10, Calculate_Detail(10, row) runs
    ''' as well.
    ''' </summary>
    Public Sub DGV_Changed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            If e.ColumnIndex = 10 Then Changed = False
            If Not Changed Then
                Changed = True
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clearing the flag at the start of each user edit lets that edit's commit trigger exactly one
    ''' recalculation.
    ''' </summary>
    Public Sub DGV_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV.CellBeginEdit
        Changed = False
    End Sub
    ''' <summary>
    ''' A plain backing field with no validation; it stays Nothing until a caller assigns a list.
    ''' </summary>
    Private _Param As List(Of Object)
    Public Property Param() As List(Of Object)
        Get
            Return _Param
        End Get
        Set(ByVal value As List(Of Object))
            _Param = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for DT_TEMP; it holds whatever table is assigned and is Nothing until then.
    ''' </summary>
    Private _DT_TEMP As DataTable
    Public Property DT_TEMP() As DataTable
        Get
            Return _DT_TEMP
        End Get
        Set(ByVal value As DataTable)
            _DT_TEMP = value
        End Set
    End Property
End Class
