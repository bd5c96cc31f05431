' Handles the header events of the quotation form: record navigation, menu commands, the type
' combo box, lookup buttons and Enter in lookup text boxes. Navigation passes the form's shared
' TableName, Field, OrderBy, Ctr and Cond to a MOVE_ routine and then reloads the record through
' Pagination. Lookup buttons open a modal DIALOG that runs a named stored procedure and copy the
' chosen row's cells into header fields. Enter in a text box instead embeds a SHOW panel inside
' the form and records the asking field in CTRL, so the shared Temp_ handlers know where a later
' selection belongs.
Imports CustomClass

Partial Public Class AR_QUO
    Inherits System.Windows.Forms.Form

#Region "Template"
#End Region
#Region "Controls"
#End Region
#Region "Pagination"
    ''' <summary>
    ''' One handler serves all four navigation buttons, and B_L is the Else case. The literal 12 is
    ''' also the ARR_INDEX slot that Button_Click fills before it clicks B_N, so keep the two values
    ''' in agreement.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, 12, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, 12, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, 12, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, 12, Ctr, Cond, 0)
            End If
            ' The reload runs after every move and uses the current ID and type text. If a MOVE_
            ' call throws, the reload is skipped and the Catch shows the error message.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception : Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.LOAD_FAILED, ex.Message) : End Try
    End Sub
#End Region
#Region "Menu Click"
    ''' <summary>
    ''' Menu items are matched by reference, and an item that matches no branch does nothing. The
    ''' three transaction items pass sender on so Click_Transaction can tell them apart. Nothing
    ''' here catches exceptions, so errors from the called routines leave this handler uncaught.
    ''' </summary>
    Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_DELETE.Click, M_IMP.Click, M_EXP.Click, M_CLOSE.Click, M_PRINT.Click, M_SAVE.Click, M_COPY_1.Click, M_COPY_2.Click, M_ATTACH.Click, M_MARK.Click, M_T1.Click, M_T2.Click, M_T3.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_MARK Then
            Click_Mark()
        ElseIf sender Is M_T1 Then
            Click_Transaction(sender)
        ElseIf sender Is M_T2 Then
            Click_Transaction(sender)
        ElseIf sender Is M_T3 Then
            Click_Transaction(sender)
        ElseIf sender Is M_ATTACH Then
            ' The upload form gets the module key and the current ID as positional parameters.
            ' MyAttachFile runs after the modal dialog closes, whatever its result, with the
            ' folder path "AR_QUO\" plus the ID.
            Dim FORM As MT.MT_UPLOAD
            FORM = New MT.MT_UPLOAD
            With FORM
                .Param.Add("AR_QUO")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("AR_QUO\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
            FORM.Dispose()
        ElseIf sender Is M_IMP Then
            ' A True result from MyPermission is treated as a block, so the handler exits before
            ' any form is created. The export branch follows the same pattern with
            ' Permission.Export.
            If MyPermission(FrmRep.IMPORT_EXPORT, Permission.Import, UCase(Me.Name)) = True Then Exit Sub
            Dim FORM As IE.SYS_IE
            ' Import and export share one form class and differ only in the IMP_EXP mode. Dispose
            ' is called explicitly because a form shown with ShowDialog is not disposed when it
            ' closes.
            FORM = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.QUO, "quotation")
            With FORM
                .Text = "Quotation"
                .ShowDialog()
            End With
            FORM.Dispose()
        ElseIf sender Is M_EXP Then
            If MyPermission(FrmRep.IMPORT_EXPORT, Permission.Export, UCase(Me.Name)) = True Then Exit Sub
            Dim FORM As IE.SYS_IE
            FORM = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.QUO, "quotation")
            With FORM
                .Text = "Quotation"
                .ShowDialog()
            End With
            FORM.Dispose()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
#End Region
#Region "Combo Box Type"
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' GridProperty rebuilds the grid columns for the selected type. Any "WHT" column then
            ' gets the header "ST". The Nothing check matters because the string indexer returns
            ' Nothing when a layout has no such column.
            GridProperty("AR-QUO", (TryCast(sender, ComboBox)).Text.Trim, DGV)
            If Not IsNothing(DGV.Columns("WHT")) Then
                CType(DGV, CustomClass.CustomDataGridView).Columns.Item("WHT").HeaderText = "ST"
            End If
        End If
    End Sub
#End Region
#Region "Dialog Click"
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_CLA.Click, B_CUS.Click, B_ID.Click, B_SA.Click, B_EMP.Click, B_TERM.Click, B_PRI_COD.Click
        ' Each lookup seeds the dialog with the field's current text. OK copies cells from the
        ' first selected row, while Yes (where Pro_AddNew is set) calls the matching MyAddNew
        ' routine. Any other result changes nothing. Using disposes the dialog on every exit path,
        ' including exceptions.
        Try
            If sender Is B_ID Then
                Using FORM As DIALOG = New DIALOG
                With FORM
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_QUO"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' SelectedRows(0) assumes OK comes with a selected row; if there is none,
                        ' the exception goes to the Catch. INDEX_NUM turns the chosen ID into a
                        ' position, and clicking B_N then sends the load through the normal
                        ' navigation path.
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", row.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
                End Using
            ElseIf sender Is B_CUS Then
                Using FORM As DIALOG = New DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            ' Order matters here. The payment term is set before SysDueDate works
                            ' out the due date from it and the document date. The currency text is
                            ' set before MyCurrency(2) and Calculate_Master run. The cells for
                            ' term, price code and currency are found by header name, so the
                            ' procedure must return columns with exactly those names.
                            Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CUS.Text = row.Cells(0).Value
                            T_CUS_NAME.Text = row.Cells(1).Value
                            T_TERM.Text = row.Cells("Payment Term").Value
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                            T_PRI_COD.Text = row.Cells("Price Code").Value
                            MyShipAddress()
                            T_CUR.Text = row.Cells("Currency").Value
                            MyCurrency(2)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewCustomer()
                    End Select
                End With
                End Using
            ElseIf sender Is B_EMP Then
                Using FORM As DIALOG = New DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_EMP.Text = row.Cells(0).Value
                            T_EMP_NAME.Text = row.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewEmployee()
                    End Select
                End With
                End Using
            ElseIf sender Is B_PRI_COD Then
                Using FORM As DIALOG = New DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    .Pro_Param.Add(T_PRI_COD.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_PRI_COD.Text = row.Cells(0).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewPriceCode()
                    End Select
                End With
                End Using
            ElseIf sender Is B_TERM Then
                Using FORM As DIALOG = New DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_TERM.Text = row.Cells(0).Value
                            ' Picking a term on its own recomputes the due date the same way as a
                            ' customer pick, based on the current document date.
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewTerm()
                    End Select
                End With
                End Using
            ElseIf sender Is B_CLA Then
                Using FORM As DIALOG = New DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CLA.Text = row.Cells(0).Value
                            T_CLA_NAME.Text = row.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(Nothing)
                    End Select
                End With
                End Using
            ElseIf sender Is B_SA Then
                Using FORM As DIALOG = New DIALOG
                With FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                    ' The modal lookup is seeded from the hidden TXT_HIDE(3), while the Enter path
                    ' below uses the visible T_SA. Both pass the literal "MT-CUS" and the current
                    ' customer code.
                    .Pro_Param.Add(TXT_HIDE(3).Text.Trim)
                    .Pro_Param.Add("MT-CUS")
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                            ' NullOK wraps each cell in this branch only. The first column goes to
                            ' the hidden box and the second to T_SA, so the two boxes keep
                            ' different values.
                            TXT_HIDE(3).Text = NullOK(row.Cells(0).Value)
                            T_SA.Text = NullOK(row.Cells(1).Value)
                            T_SA_NAME.Text = NullOK(row.Cells(2).Value)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewShipAddress()
                    End Select
                End With
                End Using
            End If
        Catch ex As Exception : Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.LOAD_FAILED, ex.Message) : End Try
    End Sub
#End Region
#Region "Keypress"
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles T_ID.KeyPress, T_CUS.KeyPress, T_CLA.KeyPress, T_SA.KeyPress, T_EMP.KeyPress, T_TERM.KeyPress, T_PRI_COD.KeyPress
        ' The lookup opens only on Enter, and every other key is ignored. The SHOW form becomes a
        ' child panel placed under the text box, not a modal window. Its results come back through
        ' the Temp_ handlers attached below, which decide where to write by reading CTRL.
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim X As Integer = sender.Left
                ' Price code and term panels line up with the customer box; all others start at
                ' their own box. The width runs to the grid's right edge. For example, with X =
                ' 300 and DGV.Right = 900, the panel is 600 wide and its top sits one pixel above
                ' the box's bottom edge.
                If sender Is T_PRI_COD Or sender Is T_TERM Then X = T_CUS.Left
                Dim DIALOG As SHOW = New SHOW
                With DIALOG
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles)
                    .Location = New System.Drawing.Point(X, sender.Bottom - 1)
                    .Width = DGV.Right - X
                    ' The grid is found by the control name "dgv". If no such CustomDataGridView
                    ' exists, gridView is Nothing and the AddHandler calls throw into the Catch
                    ' below.
                    Dim gridView As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler gridView.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler gridView.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew

                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_QUO"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_EMP Then
                        CTRL = CTRL_KEYPRESS.T_EMP
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(T_EMP.Text.Trim)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_PRI_COD Then
                        CTRL = CTRL_KEYPRESS.T_PRI_COD
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                        .Pro_Param.Add(T_PRI_COD.Text.Trim)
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
                    ElseIf sender Is T_SA Then
                        CTRL = CTRL_KEYPRESS.T_SA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                        .Pro_Param.Add(T_SA.Text.Trim)
                        .Pro_Param.Add("MT-CUS")
                        .Pro_Param.Add(T_CUS.Text.Trim)
                    End If
                    ' TopLevel must be False before this Add, because a top-level form cannot be
                    ' added as a child control. BringToFront keeps the panel above the header
                    ' fields it overlaps.
                    Me.Controls.Add(DIALOG)
                    .BringToFront() : .Show() : .DGV.Focus()
                    ' RowCount is read straight after Show, so Pro_ProcedureName and Pro_Param
                    ' must be set first. With zero rows the panel closes and a notice is shown.
                    ' With exactly one row, DoubleClick_KeyPress picks it at once. With more rows,
                    ' the panel stays open for the user.
                    Select Case .DGV.RowCount
                        Case 0 : .Close() : Loading_Message(MSG_TYPE.NOTIFICATION_MESSAGE, MSG_KEY.NO_RESULT_FOUND_PLEASE_ENTER_ANOTHER_KEYWORD)
                        Case 1 : DoubleClick_KeyPress(gridView)
                    End Select
                End With
            End If
        Catch ex As Exception : Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.LOAD_FAILED, ex.Message) : End Try
    End Sub
#End Region
End Class
