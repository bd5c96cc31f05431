' Handles the menu, record navigation, lookup buttons and grid-cell button of the inventory
' transfer form by checking which control raised each event and running the matching action or
' lookup. MyStatus sets which menu items are enabled from the status label. Each lookup runs a
' named stored procedure in a DIALOG or an embedded SHOW form, then copies the chosen row's
' leading cells into header text boxes or the current grid row. Navigation moves the shared record
' index for this form's offset and then reloads through Pagination. B_ID reuses that path by
' setting the index and clicking B_N.
Imports CustomClass
Imports CustomClass.CustomModule
Imports VB = Microsoft.VisualBasic
Partial Public Class IC_TF
    Inherits Form

    ''' <summary>
    ''' Passed as the sixth argument to every MOVE_ call in Pagination_Click, so all four navigation
    ''' directions share the same value.
    ''' </summary>
    Private Cond As Object()

    ''' <summary>
    ''' Holds the text-box editor that DGV is showing for the current cell, so its KeyDown
    ''' subscription can be rewired each time an editor appears.
    ''' </summary>
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Every status-dependent item is disabled first, so any status other than OPEN or POSTED
    ''' leaves all ten disabled; the comparison ignores case through ToUpper. OPEN enables
    ''' everything except M_ACTION_2. POSTED drops save, delete and M_COPY_2 but adds M_ACTION_2.
    ''' M_ACTION_1 is relabelled in both cases, but Menu_Click still sends it to Click_Post.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                EnableCtrl(True, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub

    ''' <summary>
    ''' Returns a two-element list: the first cell of the first row of result table 0, or "" when
    ''' that table is empty, then the first cell of table 1, or 0 when it is empty. For example, an
    ''' empty table 0 and a table 1 holding 12.5 give {"", 12.5}. The result set must contain at
    ''' least two tables, or Tables(1) throws. P1 is fixed to the form code and P6 carries the T_CUR
    ''' text.
    ''' </summary>
    Public Function MyDefUomAndPrice(P3 As String, P4 As String) As List(Of Object)
        Dim Ds As DataSet
        Dim My_List As New List(Of Object)
        Ds = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "IC-TF", "P2", "", "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
        If Ds.Tables(0).Rows.Count > 0 Then
            My_List.Add(Ds.Tables(0).AsEnumerable.ElementAtOrDefault(0)(0))
        Else
            My_List.Add("")
        End If
        If Ds.Tables(1).Rows.Count > 0 Then
            My_List.Add(Ds.Tables(1).AsEnumerable.ElementAtOrDefault(0)(0))
        Else
            My_List.Add(0)
        End If
        Return My_List
    End Function

    ''' <summary>
    ''' Any sender that is not B_F, B_P or B_N falls through to MOVE_L. After the index moves,
    ''' Pagination reloads the record using the current T_ID and C_TYPE text. Failures are shown as
    ''' an error message and not raised.
    ''' </summary>
    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.IC_TF, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.IC_TF, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.IC_TF, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.IC_TF, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERR, MSG_KEY.MSG, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves twelve menu items, dispatching by reference comparison of the sender.
    ''' </summary>
    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_DELETE.Click, M_CLOSE.Click, M_PRINT.Click, M_SAVE.Click, M_ATTACH.Click, M_NEW.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_COPY_1.Click, M_COPY_2.Click, M_EXP.Click, M_IMP.Click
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
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog gets the form key and record id. After it closes, MyAttachFile
            ' refreshes the attachment state from the "IC_TF\<id>" path and the current status.
            Dim Upload As New MT.MT_UPLOAD
            With Upload
                .Param.Add("IC_TF")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("IC_TF\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_IMP Then
            ' A True result from MyPermission ends the handler before the import dialog opens;
            ' export uses the same check below.
            If MyPermission(FrmRep.Form, Permission.Import, UCase(Me.Name)) Then Exit Sub
            Dim Imp As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMP, IE.SYS_IE.FORM_NAME.IC_TF, "inventory transfer") With {.Text = "Inventory Transfer"}
            Imp.ShowDialog()
        ElseIf sender Is M_EXP Then
            If MyPermission(FrmRep.Form, Permission.Export, UCase(Me.Name)) Then Exit Sub
            Dim Exp As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXP, IE.SYS_IE.FORM_NAME.IC_TF, "inventory transfer") With {.Text = "Inventory Transfer"}
            Exp.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Close()
        End If
    End Sub

    Public Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' Reloads DGV's column layout for the newly selected transfer type.
        If sender Is C_TYPE Then GridProperty("IC-TF", C_TYPE.Text.Trim, DGV)
    End Sub

    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_ID.Click, B_CLA.Click
        Try
            ' On OK, the selected row's first cell is turned into a position by INDEX_NUM and
            ' stored in ARR_INDEX at this form's offset. Clicking B_N then loads the record
            ' through the same path as the Next button.
            If sender Is B_ID Then
                Dim Dia As New DIALOG
                With Dia
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_TF"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim Sl_Row As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", Sl_Row.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_CLA Then
                Dim Dia As New DIALOG
                With Dia
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Sl_Row As DataGridViewRow = .dgv.SelectedRows(0)
                            ' Cell 0 is taken as the class id and cell 1 as its name.
                            T_CLA.Text = Sl_Row.Cells(0).Value
                            T_CLA_NAME.Text = Sl_Row.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            ' A Yes result requests a new class. Nothing is passed because the
                            ' header field has no grid row, unlike the grid's Class Id lookup,
                            ' which passes its row.
                            MyAddNewClass(Nothing)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERR, MSG_KEY.MSG, ex.Message)
        End Try
    End Sub

    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CLA.KeyPress
        Try
            ' Only the Enter key opens the lookup list.
            If e.KeyChar = ControlChars.Cr Then
                ' TopLevel False lets the SHOW form be hosted as a child control. It sits one
                ' pixel above the text box's bottom edge and stretches to the grid's right edge.
                ' Left and Bottom on sender resolve through late binding.
                Dim Frm As New SHOW With {.TopLevel = False, .Pro_TextBox = sender, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .Location = New Point(sender.Left, sender.Bottom - 1), .Width = DGV.Right - sender.Left}
                Dim Grid As CustomDataGridView = TryCast(Frm.Controls("dgv"), CustomDataGridView)
                ' The handlers are attached before the form is shown, so closing, double-clicking,
                ' key presses and add-new all reach the shared Temp_ handlers. Those handlers rely
                ' on CTRL to know which text box started the lookup.
                AddHandler Frm.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Grid.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler Frm.B_ADD.Click, AddressOf Temp_AddNew
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    Frm.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_TF"
                    Frm.Pro_Param.Add(T_ID.Text.Trim)
                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    Frm.Pro_AddNew = True
                    Frm.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    Frm.Pro_Param.Add(T_CLA.Text.Trim)
                    Frm.Pro_Param.Add("TRUE")
                End If
                With Frm
                    Me.Controls.Add(Frm)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no rows the list closes and an info message appears. With exactly one
                    ' row it is picked automatically through DoubleClick_KeyPress. With more rows
                    ' the list stays open for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.MSG_INFO, MSG_KEY.NO_DATA)
                        Case 1
                            DoubleClick_KeyPress(Grid)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERR, MSG_KEY.MSG, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' BTN_GRID.Tag holds the column name of the cell whose button was pressed, and Row is the
    ''' grid's current row. Each case writes only into that row, then EndEdit commits the edit and
    ''' Select returns focus to the grid.
    ''' </summary>
    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Dim Dia As DIALOG, Sl_Row, Row_Err As DataGridViewRow
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    Dia = New DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(Row.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Sl_Row = .dgv.SelectedRows(0)
                                Row.Cells("Item Id").Value = Sl_Row.Cells(0).Value
                                Row.Cells("Item Name").Value = Sl_Row.Cells(1).Value
                                ' Only the default unit (index 0) is used here, and the price
                                ' element is ignored.
                                Dim My_list As List(Of Object) = MyDefUomAndPrice(Row.Cells("Item Id").Value, "")
                                Row.Cells("Uom Id").Value = My_list(0)
                                ' The first row takes its class from the header T_CLA. Each later
                                ' row copies both location ids and the class from the row above,
                                ' so row 3 inherits row 2's locations unless they are changed.
                                If Row.Index = 0 Then
                                    Row.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Row_Err = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    Row.Cells("From Location Id").Value = Row_Err.Cells("From Location Id").Value
                                    Row.Cells("To Location Id").Value = Row_Err.Cells("To Location Id").Value
                                    Row.Cells("Class Id").Value = Row_Err.Cells("Class Id").Value
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                ' True marks an add-new started from the item column, while the
                                ' Uom Id case passes False for the same row.
                                MyAddNewItem(True, Row)
                        End Select
                    End With
                Case "Description"
                    Dim Txt As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    ' NullOK guards a DBNull or empty cell before TrimEnd. The cell is overwritten
                    ' only when the editor returns OK.
                    Dim Des As New DESC(NullOK(Txt.Value).TrimEnd)
                    If Des.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Txt.Value = Des.T_DESC.Text.TrimEnd
                    End If
                Case "From Location Id"
                    Dia = New DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(Row.Cells("From Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Sl_Row = .dgv.SelectedRows(0)
                                Row.Cells("From Location Id").Value = Sl_Row.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                ' A new location is requested with the row itself, for both the
                                ' From and To columns.
                                MyAddNewLocation(Row)
                        End Select
                    End With
                Case "To Location Id"
                    Dia = New DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(Row.Cells("To Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Sl_Row = .dgv.SelectedRows(0)
                                Row.Cells("To Location Id").Value = Sl_Row.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewLocation(Row)
                        End Select
                    End With
                Case "Class Id"
                    Dia = New DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(Row.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Sl_Row = .dgv.SelectedRows(0)
                                Row.Cells("Class Id").Value = Sl_Row.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewClass(Row)
                        End Select
                    End With
                Case "Uom Id"
                    Dia = New DIALOG
                    With Dia
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' The unit lookup is filtered by the row's current unit and item id, so an
                        ' empty Item Id is passed as whatever NullOK returns.
                        .Pro_Param.Add(NullOK(Row.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(Row.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Sl_Row = .dgv.SelectedRows(0)
                                Row.Cells("Uom Id").Value = Sl_Row.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(False, Row)
                        End Select
                    End With
                Case "Lot Number"
                    Dia = New DIALOG
                    With Dia
                        ' This lookup sets no add-new option, and its result is filtered by lot,
                        ' from-location and item.
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        .Pro_Param.Add(NullOK(Row.Cells("Lot Number").Value))
                        .Pro_Param.Add(NullOK(Row.Cells("From Location Id").Value))
                        .Pro_Param.Add(NullOK(Row.Cells("Item Id").Value))
                        .ShowDialog()
                        Select Case .DialogResult
                            Case Windows.Forms.DialogResult.OK
                                Sl_Row = .dgv.SelectedRows(0)
                                ' Cell 0 of the selection goes to the Lot column and cell 1 to Lot
                                ' Number, so both must exist in the grid layout.
                                Row.Cells("Lot").Value = Sl_Row.Cells(0).Value
                                Row.Cells("Lot Number").Value = Sl_Row.Cells(1).Value
                        End Select
                    End With
            End Select
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERR, MSG_KEY.MSG, ex.Message)
        End Try
    End Sub

    Public Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        ' DataGridView can reuse the same editing control across cells. The handler is removed
        ' before it is added again so OnKeyDownCell runs only once per key press.
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

End Class
