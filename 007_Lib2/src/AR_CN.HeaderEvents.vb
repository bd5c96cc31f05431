' Handles the header-level events of the credit note form: menu commands, the lookup buttons next
' to header fields, and the Enter key in those fields. Menu items are dispatched by comparing the
' sender reference and forwarding to the matching Click_ routine. Lookup buttons open a modal
' DIALOG picker that is driven by a stored procedure name and parameters, and the chosen row is
' copied back into the header fields. Pressing Enter in a field instead embeds a SHOW picker under
' that field and records the field in CTRL, so the temporary handlers wired to the picker know
' which field they serve.
Imports CustomClass.CustomModule
Imports CustomClass.CustomDataGridView
Imports IE.SYS_IE
Imports CustomClass

Partial Public Class AR_CN

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves every menu item. Each sender is compared by reference, and a sender that
    ''' matches no branch does nothing. M_T1 forwards the sender itself because Click_Transaction
    ''' takes it as an argument.
    ''' </summary>
    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles _
        M_NEW.Click, M_DELETE.Click, M_IMP.Click, M_EXP.Click, M_CLOSE.Click, M_PRINT.Click,
        M_SAVE.Click, M_COPY_1.Click, M_COPY_2.Click, M_ATTACH.Click, M_ACTION_1.Click,
        M_ACTION_2.Click, M_VIEW.Click, M_PUR.Click, M_T1.Click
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
        ElseIf sender Is M_PUR Then
            Click_Apply()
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
        ElseIf sender Is M_ATTACH Then
            ' The upload form receives the form key "AR_CN" and the trimmed ID. After it closes,
            ' whatever its result, MyAttachFile gets the path built from both, so an ID of "CN001"
            ' gives "AR_CN\CN001", together with the status text and this menu item.
            Dim _fr = New MT.MT_UPLOAD
            With _fr
                .Param.Add("AR_CN")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("AR_CN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_IMP Then
            ' A True result from MyPermission ends the handler before the import form is created.
            ' Export below does the same check with 9 instead of 8.
            If MyPermission(0, 8, UCase(Name)) Then Exit Sub
            Dim _Frm = New SYS_IE(IMP_EXP.IMPORT, FORM_NAME.AR_CN, "credit note")
            _Frm.Text = "Credit Note"
            _Frm.ShowDialog()
        ElseIf sender Is M_EXP Then
            If MyPermission(0, 9, UCase(Name)) Then Exit Sub
            Dim _Frm = New SYS_IE(IMP_EXP.EXPORT, FORM_NAME.AR_CN, "credit note")
            _Frm.Text = "Credit Note"
            _Frm.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            ' Exit Sub stops anything else in the handler from running after the form has been
            ' asked to close.
            Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The grid layout is rebuilt from the key "AR-CN" and the trimmed text of the selected type.
    ''' The WHT header is relabelled "ST" afterwards, so the label applies to the layout that was
    ''' just built. The IsNothing check keeps layouts without that column from raising a null
    ''' reference.
    ''' </summary>
    Public Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            CustomClass.CustomModule.GridProperty("AR-CN", TryCast(sender, ComboBox).Text.Trim, DGV)
            If Not IsNothing(DGV.Columns("WHT")) Then DGV.Columns("WHT").HeaderText = "ST"

        End If
    End Sub

    ''' <summary>
    ''' Each lookup button opens a modal DIALOG. The trimmed text of the related field is passed as
    ''' the first parameter. On OK the first selected row is copied into the fields. When Pro_AddNew
    ''' is set, a Yes result instead calls the matching MyAddNew routine. Any exception is shown as
    ''' a validation message, including the one from SelectedRows(0) when OK comes back with no
    ''' selected row.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles _
               B_ID.Click, B_CUS.Click, B_EMP.Click, B_SA.Click,
               B_CLA.Click, B_TERM.Click, B_PRI_COD.Click
        Try
            If sender Is B_ID Then
                Dim _FORM = New DIALOG
                With _FORM
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_CN"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' The ID lookup does not set Pro_AddNew and handles only OK. It stores the
                        ' index that INDEX_NUM returns for the chosen first cell in the AR_CN slot
                        ' of ARR_INDEX, then raises B_N's click.
                        ARR_INDEX(Type_Manu.AR_CN) = INDEX_NUM("dorvolio_ar_cn", CStr(Row.Cells(0).Value), "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_CUS Then
                Dim _FORM = New DIALOG
                With _FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CUS.Text = _ROW.Cells(0).Value
                            T_CUS_NAME.Text = _ROW.Cells(1).Value
                            ' Order matters here. T_TERM is filled before SysDueDate reads it
                            ' back, and the due date is computed from the date part of D_DATE.
                            ' T_CUR is set before MyCurrency(2) runs. Calculate_Master comes last,
                            ' so it sees every header value written above. For example, a customer
                            ' whose term is 30 days on a document dated the 1st gets a due date
                            ' worked out from that term and that date.
                            T_TERM.Text = _ROW.Cells("Payment Term").Value
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                            T_PRI_COD.Text = _ROW.Cells("Price Code").Value
                            MyShipAddress()
                            T_CUR.Text = _ROW.Cells("Currency").Value
                            MyCurrency(2)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewCustomer()
                    End Select
                End With
            ElseIf sender Is B_EMP Then
                Dim _FORM = New DIALOG
                With _FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    ' The employee picker is the only one given two "TRUE" parameters after the
                    ' search text.
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_EMP.Text = _ROW.Cells(0).Value
                            T_EMP_NAME.Text = _ROW.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewEmployee()
                    End Select
                End With
            ElseIf sender Is B_PRI_COD Then
                Dim _FORM = New DIALOG
                With _FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    .Pro_Param.Add(T_PRI_COD.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_PRI_COD.Text = _ROW.Cells(0).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewPriceCode()
                    End Select
                End With
            ElseIf sender Is B_TERM Then
                Dim _FORM = New DIALOG
                With _FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_TERM.Text = _ROW.Cells(0).Value
                            ' Picking a term refreshes the due date from the new term and the
                            ' current document date, just as the customer branch does.
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewTerm()
                    End Select
                End With
            ElseIf sender Is B_CLA Then
                Dim _FORM = New DIALOG
                With _FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CLA.Text = _ROW.Cells(0).Value
                            T_CLA_NAME.Text = _ROW.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            ' The class add-new routine is called with Nothing as its argument.
                            MyAddNewClass(Nothing)
                    End Select
                End With
            ElseIf sender Is B_SA Then
                Dim _FORM = New DIALOG
                With _FORM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                    ' The ship address picker is seeded with the hidden key in TXT_HIDE(3), not
                    ' the visible code, and also gets "MT-CUS" and the customer code. On OK the
                    ' key, code and name are written back through NullOK. The Enter-key path below
                    ' seeds it with T_SA's text instead.
                    .Pro_Param.Add(TXT_HIDE(3).Text.Trim)
                    .Pro_Param.Add("MT-CUS")
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _ROW As DataGridViewRow = .dgv.SelectedRows(0)
                            TXT_HIDE(3).Text = NullOK(_ROW.Cells(0).Value)
                            T_SA.Text = NullOK(_ROW.Cells(1).Value)
                            T_SA_NAME.Text = NullOK(_ROW.Cells(2).Value)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewShipAddress()
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.zError, MSG_KEY.zValidate, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only Enter is acted on. A SHOW form is built with TopLevel False so it can sit inside this
    ''' form. Its top edge is placed one pixel above the bottom of the field, and it stretches from
    ''' the field's left edge to the right edge of DGV. Its handlers are attached before the
    ''' field-specific procedure and parameters are set.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
        T_ID.KeyPress, T_CUS.KeyPress, T_EMP.KeyPress, T_SA.KeyPress,
        T_CLA.KeyPress, T_TERM.KeyPress, T_PRI_COD.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                ' sender is an Object, so Left and Bottom are late-bound. This works only because
                ' every handled sender is a textbox.
                Dim left_temp As Integer = sender.Left
                ' The price code and term pickers line up with T_CUS instead. With T_CUS.Left =
                ' 120 and DGV.Right = 900, the picker starts at x = 120 and is 780 wide.
                If sender Is T_PRI_COD Or sender Is T_TERM Then left_temp = T_CUS.Left
                Dim _Show As New SHOW
                With _Show
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Bottom
                    .Location = New Point(left_temp, sender.Bottom - 1)
                    .Width = DGV.Right - left_temp
                End With
                Dim _dgv As CustomDataGridView = TryCast(_Show.Controls("dgv"), CustomDataGridView)
                ' These shared handlers serve every field. They depend on CTRL, which is set just
                ' below and before the picker is shown.
                AddHandler _Show.FormClosing, AddressOf Temp_Form_Closing
                AddHandler _dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler _dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler _Show.B_ADD.Click, AddressOf Temp_AddNew

                ' CTRL records which field opened the picker. The parameters mirror those of the
                ' matching button lookup.
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_CN"
                    _Show.Pro_Param.Add(T_ID.Text.Trim)
                ElseIf sender Is T_CUS Then
                    CTRL = CTRL_KEYPRESS.T_CUS
                    _Show.Pro_AddNew = True
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    _Show.Pro_Param.Add(T_CUS.Text.Trim)
                    _Show.Pro_Param.Add("TRUE")
                ElseIf sender Is T_EMP Then
                    CTRL = CTRL_KEYPRESS.T_EMP
                    _Show.Pro_AddNew = True
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    _Show.Pro_Param.Add(T_EMP.Text.Trim)
                    _Show.Pro_Param.Add("TRUE")
                    _Show.Pro_Param.Add("TRUE")
                ElseIf sender Is T_PRI_COD Then
                    CTRL = CTRL_KEYPRESS.T_PRI_COD
                    _Show.Pro_AddNew = True
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    _Show.Pro_Param.Add(T_PRI_COD.Text.Trim)
                    _Show.Pro_Param.Add("TRUE")
                ElseIf sender Is T_TERM Then
                    CTRL = CTRL_KEYPRESS.T_TERM
                    _Show.Pro_AddNew = True
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    _Show.Pro_Param.Add(T_TERM.Text.Trim)
                    _Show.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    _Show.Pro_AddNew = True
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    _Show.Pro_Param.Add(T_CLA.Text.Trim)
                    _Show.Pro_Param.Add("TRUE")
                ElseIf sender Is T_SA Then
                    CTRL = CTRL_KEYPRESS.T_SA
                    _Show.Pro_AddNew = True
                    _Show.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                    _Show.Pro_Param.Add(T_SA.Text.Trim)
                    _Show.Pro_Param.Add("MT-CUS")
                    _Show.Pro_Param.Add(T_CUS.Text.Trim)
                End If
                With _Show
                    ' A non-top-level form must be added to this form's Controls before Show,
                    ' otherwise it has no parent to appear in. BringToFront keeps it above the
                    ' header fields.
                    Controls.Add(_Show)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no rows the picker closes at once and a no-data warning is shown. With
                    ' exactly one row DoubleClick_KeyPress picks it straight away, as if the user
                    ' had chosen it. With more rows the picker stays open so the user can choose.
                    Select Case .DGV.RowCount
                        Case Is = 0
                            .Close()
                            Loading_Message(MSG_TYPE.zWarning, MSG_KEY.zNodata)
                        Case Is = 1
                            DoubleClick_KeyPress(_dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' Any failure while building or showing the picker is reported as a validation message
            ' and does not propagate.
            Loading_Message(MSG_TYPE.zError, MSG_KEY.zValidate, ex.Message)
        End Try
    End Sub

End Class
