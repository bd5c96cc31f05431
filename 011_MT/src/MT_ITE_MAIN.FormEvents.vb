' Event handlers for an item master form: menu and navigation buttons, lookup windows, cascading
' combo boxes and the item grid. Navigation buttons move a stored position through the MOVE_*
' routines, then Sub_ButtonPagination reloads the record whose ID is in T_ID from one stored
' procedure call, filling header controls and three grids. Lookups come in two kinds: modal DIALOG
' windows opened by search buttons, and SHOW popups placed inside the form on Enter or F12, where
' CTRL records which control opened them. Combo boxes are rebound from lookup tables on Enter, and
' option choices become closable labels that rerun Sub_GenerateProducts.
Imports CustomClass.CustomModule

Partial Public Class MT_ITE_MAIN
    Inherits Form

    ''' <summary>
    ''' Reloads the form for the ID in T_ID. The grids and option check boxes are cleared first so
    ''' nothing from the previous record survives; then one procedure call with the ID and the user
    ''' ID returns the record's tables. When the header table is empty, the controls are not
    ''' re-enabled and the grids stay empty, but the picture, attachments and Var_ClickNew are still
    ''' reset.
    ''' </summary>
    Public Sub Sub_ButtonPagination()

        DGV1.Rows.Clear()
        DGV2.Rows.Clear()
        DGV3.Rows.Clear()
        ' Reaches only check boxes placed directly in SC1.Panel1; boxes nested inside its child
        ' containers are not in this Controls collection.
        SC1.Panel1.Controls.Cast(Of Control).Where(Function(x As Control) TypeOf x Is CheckBox AndAlso _
                                                      CType(x, CheckBox).Checked).ToList.ForEach(Sub(y As Control) CType(y, CheckBox).Checked = False)

        Dim DS As DataSet = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_MT_ITE_MAIN", _
                                                                           "P1", T_ID.Text.Trim, _
                                                                           "P2", CustomClass.CustomModule.UID)
        ' Table(0) decides whether a record was found. Inside this branch it gets its second
        ' column as primary key, which allows Rows.Find by that column's value, and the whole
        ' DataSet is passed to Sub_LoadHeader for each GB1 control. Tables 2 to 4 are read only
        ' here.
        If DS.Tables(0).Rows.Count > 0 Then
            Sub_ControlEnable(True)
            M_SAVE.Tag = "SAVE"

            '--Table(0) Load header
            DS.Tables(0).PrimaryKey = New DataColumn() {DS.Tables(0).Columns(1)}
            ' Only combo boxes, check boxes and the category radio buttons in GB1 are filled from the header table.
            GB1.Controls.Cast(Of Control).Where(Function(x As Control) TypeOf x Is ComboBox OrElse TypeOf x Is CheckBox OrElse TypeOf x Is RadioButton).ToList.ForEach(Sub(x As Control) Sub_LoadHeader(DS, x))

            '---------------LOAD TRANSACTION------------------
            '--TABLE(2) Selected Properties
            DS.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(x As DataRow) CustomClass.CustomModule.Load_DataGridView(DGV2, x))
            '--TABLE(3) Stock Products
            DS.Tables(3).Rows.Cast(Of DataRow).ToList.ForEach(Sub(x As DataRow) AddNewRowsByDataRow(x))
            '--TABLE(4) Purchase Products
            DS.Tables(4).Rows.Cast(Of DataRow).ToList.ForEach(Sub(x As DataRow) CustomClass.CustomModule.Load_DataGridView(DGV3, x))
        End If
        ' Picture and attachments load even when no record was found. The attachment key is
        ' "MT_ITE_MAIN\" plus the trimmed ID, e.g. "MT_ITE_MAIN\A100".
        Load_Pic(T_ID.Text.Trim)
        CustomClass.CustomModule.MyAttachFile("MT_ITE_MAIN\" & T_ID.Text.Trim, "", M_ATTACH)
        Var_ClickNew = False

    End Sub
    ''' <summary>
    ''' Rebinds the combo's list every time it gets focus, so the choices reflect the current state
    ''' of the other controls.
    ''' </summary>
    Public Sub Event_ComboBoxEnter(sender As Object, e As EventArgs)
        Dim CBO As ComboBox = TryCast(sender, ComboBox)

        ' Combos in GB1 form a cascade ordered by TabIndex. Each lists sm_typ_det rows whose
        ' int_parent equals the SelectedValue of the GB1 combo one TabIndex lower. E.g. with
        ' combos at 3, 4 and 5, entering 5 lists children of the value chosen at 4; a combo with
        ' no predecessor uses parent 0.
        If CBO.Parent Is GB1 Then
            Dim current_value As String = CBO.Text.Trim

            ' If several GB1 combos share that TabIndex, LastOrDefault takes the last one in
            ' Controls order.
            Dim previous_value As ComboBox = CType(GB1.Controls.Cast(Of Control).Where(Function(x As Control) TypeOf x Is ComboBox) _
                                      .Where(Function(x As ComboBox) x.TabIndex = CBO.TabIndex - 1).LastOrDefault, ComboBox)
            Dim tbl As DataTable = CustomClass.CustomModule.GetTable("sm_typ_det T1", "T1.int_id, T1.var_name", Nothing, _
                                                                     New Object() {"T1.int_parent", "=", If(IsNothing(previous_value), 0, previous_value.SelectedValue)}, Nothing, Nothing)
            ' The text is saved before DataSource is set and restored after, because binding a new
            ' list changes the selected item and the displayed text. SelectAll then lets typing
            ' replace it.
            CBO.DataSource = tbl
            CBO.ValueMember = "int_id"
            CBO.DisplayMember = "var_name"
            CBO.Text = current_value
            CBO.SelectAll()
        Else
            Dim current_value As String = CBO.Text.Trim
            ' Combos outside GB1 list sm_opt_det rows whose tin_opt_id equals the combo's Tag, so
            ' the Tag carries the option group.
            Dim tbl As DataTable = CustomClass.CustomModule.GetTable("sm_opt_det T1", "T1.int_id, T1.var_name", Nothing, _
                                                                     New Object() {"T1.tin_opt_id", "=", CBO.Tag}, Nothing, Nothing)
            CBO.DataSource = tbl
            CBO.ValueMember = "int_id"
            CBO.DisplayMember = "var_name"
            CBO.Text = current_value
            CBO.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' In GB1, only the combo at the next TabIndex is cleared (SelectedIndex -1), so a changed
    ''' parent does not leave a stale child. Levels further down are left as they are.
    ''' </summary>
    Public Sub Event_ComboBoxSelectionChangeCommitted(sender As Object, e As EventArgs)
        Dim CBO As ComboBox = TryCast(sender, ComboBox)
        If CBO.Parent Is GB1 Then
            GB1.Controls.Cast(Of Control).Where(Function(x As Control) TypeOf x Is ComboBox) _
                                         .Where(Function(x As ComboBox) x.TabIndex = CBO.TabIndex + 1).ToList.ForEach(Sub(x As ComboBox) x.SelectedIndex = -1)
        Else

            ' Outside GB1, the choice is shown in the FlowLayoutPanel named "FPL_" plus the
            ' combo's Tag; e.g. Tag 7 looks up "FPL_7".
            Dim FPL As FlowLayoutPanel = SC1.Panel1.Controls.Item("FPL_" & CBO.Tag)

            ' An option already shown as a label (matched on Tag) is skipped, so picking it twice
            ' adds nothing and does not regenerate products.
            If IsNothing(FPL.Controls.Cast(Of MyLable).Where(Function(x As MyLable) x.Tag = CBO.SelectedValue).FirstOrDefault) Then

                Dim LB As MyLable = New MyLable
                LB.Name = "L_OPTION_" & CBO.SelectedValue
                LB.Tag = CBO.SelectedValue
                LB.MyKey = CBO.Tag
                LB.Text = CBO.Text.Trim
                ' Closing the label also runs Sub_GenerateProducts, so the product list follows
                ' both adding and removing options.
                AddHandler LB.MyLabelClosed, AddressOf Sub_GenerateProducts
                FPL.Controls.Add(LB)
                Call Sub_GenerateProducts()

            End If
        End If
    End Sub
    Public Sub Event_FormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        Call CustomClass.CustomModule.MyIcon(Me)
        Sub_ControlLoad()
    End Sub
    Public Sub Event_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DGV1.CellPainting
        ' Only the header cell (RowIndex -1) of DGV1's last column is custom-painted.
        If e.RowIndex = -1 AndAlso e.ColumnIndex = DGV1.ColumnCount - 1 Then
            ' Background and borders are painted but not the content foreground, so the header
            ' text is left out and the image takes its place.
            e.Paint(e.CellBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
            ' The header icon (when the program folder has it) is drawn 24x24 around the cell centre. A 60-wide cell puts it at X +
            ' 17.
            If FileExists(Application.StartupPath & "\FILE\IMG\ImageHeader.png") Then e.Graphics.DrawImage(Image.FromFile(Application.StartupPath & "\FILE\IMG\ImageHeader.png"), e.CellBounds.X + CSng(e.CellBounds.Width / 2) - 13, e.CellBounds.Y, 24, 24)
            ' Handled stops the grid's default painting, which would otherwise draw over the
            ' image.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' One handler serves every menu item. M_COPY_1 and M_COPY_2 both call Sub_MenuCopy and differ
    ''' only in the Boolean they pass.
    ''' </summary>
    Public Sub Event_MenuClick(sender As Object, e As EventArgs) Handles _
        M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_COPY_1.Click, M_COPY_2.Click, _
        M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click, M_CLOSE.Click

        If sender Is M_NEW Then
            Sub_MenuNew()
        ElseIf sender Is M_SAVE Then
            Sub_MenuSave()
        ElseIf sender Is M_DELETE Then
            Sub_MenuDelete()
        ElseIf sender Is M_COPY_1 Then
            Sub_MenuCopy(True)
        ElseIf sender Is M_COPY_2 Then
            Sub_MenuCopy(False)
        ElseIf sender Is M_IMPORT Then
            Sub_MenuImport()
        ElseIf sender Is M_EXPORT Then
            Sub_MenuExport()
        ElseIf sender Is M_ATTACH Then
            Sub_MenuAttach()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' B_F, B_P and B_N move to first, previous and next. Among the handled buttons, only B_L
    ''' reaches the Else branch, which moves to last. Each call uses the same table, field, order
    ''' and filter and the ITEM_MAIN slot of the shared position array, and any exception from the
    ''' move or the reload is shown as an SQL error.
    ''' </summary>
    Public Sub Event_ButtonPaginationClick(sender As Object, e As EventArgs) Handles B_N.Click, B_L.Click, B_F.Click, B_P.Click
        Try
            If sender Is B_F Then
                CustomClass.CustomModule.MOVE_F(Var_TableName, Var_Field, Var_OrderBy, OFFSET.ITEM_MAIN, Var_Control, Var_Where, 0)
            ElseIf sender Is B_P Then
                CustomClass.CustomModule.MOVE_P(Var_TableName, Var_Field, Var_OrderBy, OFFSET.ITEM_MAIN, Var_Control, Var_Where, 0)
            ElseIf sender Is B_N Then
                CustomClass.CustomModule.MOVE_N(Var_TableName, Var_Field, Var_OrderBy, OFFSET.ITEM_MAIN, Var_Control, Var_Where, 0)
            Else
                CustomClass.CustomModule.MOVE_L(Var_TableName, Var_Field, Var_OrderBy, OFFSET.ITEM_MAIN, Var_Control, Var_Where, 0)
            End If
            Sub_ButtonPagination()
        Catch ex As Exception
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERR_SQL, ex.Message)
        End Try
    End Sub
    Public Sub Event_ButtonSearchClick(sender As Object, e As EventArgs) Handles B_ID.Click, B_GRO.Click, B_UOM.Click, Var_Button.Click
        ' B_ID picks an item in a modal dialog. Its index in sm_ite is stored in
        ' ARR_INDEX(ITEM_MAIN), and B_N is clicked so the load goes through
        ' Event_ButtonPaginationClick and its error handling.
        If sender Is B_ID Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_MAIN"
                .Pro_Param.Add(T_ID.Text.Trim)
                .Pro_Param.Add("FALSE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                    CustomClass.CustomModule.ARR_INDEX(OFFSET.ITEM_MAIN) = CustomClass.CustomModule.INDEX_NUM("sm_ite", ROW.Cells(0).Value, "")
                    B_N.PerformClick()
                End If
                ' The dialog is disposed after each use, whether or not OK was pressed.
                .Dispose()
            End With
        ElseIf sender Is B_GRO Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO"
                .Pro_Param.Add(T_GRO.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                    T_GRO.Text = ROW.Cells(0).Value
                    ' The group's "Prefix Number" column, passed through NullOK, also sets
                    ' C_PREFIX, so picking a group changes the prefix.
                    C_PREFIX.SelectedValue = CustomClass.CustomModule.NullOK(ROW.Cells("Prefix Number").Value)
                End If
                .Dispose()
            End With
        ElseIf sender Is B_UOM Then
            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
                .Pro_Param.Add(T_UOM.Text.Trim)
                .Pro_Param.Add("TRUE")
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                    T_UOM.Text = ROW.Cells(0).Value
                End If
                .Dispose()
            End With
        ElseIf sender Is Var_Button Then

            ' Var_Button edits DGV1's current row. EndEdit commits any typed text into the cell
            ' before the IDs are read.
            DGV1.EndEdit()
            DGV1.Focus()
            Dim SELECTEDROW As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
            ' Builds a quoted, comma-separated list of every non-empty Item ID in DGV1; e.g. rows
            ' A1 and B2 give 'A1','B2', and no IDs give ''. The dialog receives this list together
            ' with the current row's ID, the form's ID and Var_ClickNew.
            Dim VALUEFILTER As String = "'" & String.Join("','", (From x As DataGridViewRow In DGV1.Rows Where x.Cells("Item ID").Value IsNot Nothing _
                                                                  Select CStr(x.Cells("Item ID").Value)).ToArray) & "'"

            Dim F As New CustomClass.DIALOG
            With F
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_IN_MAIN"
                .Pro_Param.Add(CustomClass.CustomModule.NullOK(SELECTEDROW.Cells("Item ID").Value))
                .Pro_Param.Add("FALSE")
                .Pro_Param.Add("FALSE")
                .Pro_Param.Add(T_ID.Text.Trim)
                .Pro_Param.Add(VALUEFILTER)
                .Pro_Param.Add(Var_ClickNew)
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim ROW As DataGridViewRow = .dgv.SelectedRows(0)
                    ' Only the current row's Item ID cell is written.
                    SELECTEDROW.Cells("Item ID").Value = ROW.Cells(0).Value
                End If
                .Dispose()
            End With

        End If

    End Sub
    ''' <summary>
    ''' Enter in T_ID, T_GRO or T_UOM opens an embedded SHOW list under the box. It uses the same
    ''' procedures and parameters as the matching search buttons.
    ''' </summary>
    Public Sub Event_TextBoxKeyPress(sender As Object, e As KeyPressEventArgs) Handles T_GRO.KeyPress, T_UOM.KeyPress, T_ID.KeyPress
        Try
            If e.KeyChar = Chr(13) Then

                Dim vertical As Integer = TC.Top
                Dim Horizontal As Integer = TP1.Left

                ' For these three boxes both offsets become zero, so the popup is placed by the
                ' box's own Left and Bottom.
                If sender Is T_ID Or sender Is T_UOM Or sender Is T_GRO Then
                    vertical = 0
                    Horizontal = 0
                End If

                Dim F As New CustomClass.SHOW
                With F
                    .TopLevel = False
                    .Pro_TextBox = CType(sender, TextBox)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
                    ' E.g. a box at Left 100 and Bottom 50, with TC.Right 600, puts the popup at
                    ' (100, 49), one pixel over the box's edge, and makes it 500 wide, reaching
                    ' the tab control's right edge.
                    .Location = New System.Drawing.Point(CInt(sender.Left + Horizontal), CInt(vertical + sender.Bottom - 1))
                    .Width = CInt(TC.Right - sender.Left - Horizontal)
                End With

                Dim DGV As CustomClass.CustomDataGridView = TryCast(F.Controls("dgv"), CustomClass.CustomDataGridView)

                ' The same handlers are attached to the grid's F12 popup. CTRL, set below, records
                ' which control opened this one.
                AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown

                If sender Is T_ID Then

                    CTRL = CTRL_KEYPRESS.T_ID

                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_MAIN"
                    F.Pro_Param.Add(T_ID.Text.Trim)
                    F.Pro_Param.Add("FALSE")

                ElseIf sender Is T_GRO Then

                    CTRL = CTRL_KEYPRESS.T_GRO

                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO"
                    F.Pro_Param.Add(T_GRO.Text.Trim)
                    F.Pro_Param.Add("TRUE")

                ElseIf sender Is T_UOM Then

                    CTRL = CTRL_KEYPRESS.T_UOM

                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
                    F.Pro_Param.Add(T_UOM.Text.Trim)
                    F.Pro_Param.Add("TRUE")

                End If

                With F
                    ' With TopLevel False the popup is a child control, so it must be added to
                    ' Me.Controls and brought to the front to appear over the other controls.
                    Me.Controls.Add(F)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' Zero rows close the popup and report not found. Exactly one row is taken at
                    ' once through DoubleClick_KeyPress, as a double-click would. More rows leave
                    ' the list open.
                    Select Case .DGV.RowCount
                        Case Is = 0
                            .Close()
                            CustomClass.CustomModule.Loading_Message(MSG_TYPE.NOTI, MSG_KEY.NOT_FOUND)
                        Case Is = 1
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If

        Catch ex As Exception
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERR_SQL, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The grid reuses its editing TextBox across cells, so the KeyDown handler is removed before
    ''' it is added again. Without that, each edit would attach another copy and one key press would
    ''' run OnKeyDownCell several times.
    ''' </summary>
    Public Sub Event_DataGridViewEditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV1.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Public Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            ' F5 is forwarded to BTN_GRID as a click. F12 opens the embedded lookup next to the
            ' edited cell.
            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then ' ITEM CONDITION ON DGV

                Dim F As New CustomClass.SHOW
                With F
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
                End With

                Dim DGV As CustomClass.CustomDataGridView = TryCast(F.Controls("dgv"), CustomClass.CustomDataGridView)
                AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown

                Dim SELECTEDROW As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                Dim VALUEFILTER As String = "'" & String.Join("','", (From x As DataGridViewRow In DGV1.Rows Where x.Cells("Item ID").Value IsNot Nothing _
                                                                 Select CStr(x.Cells("Item ID").Value)).ToArray) & "'"

                ' Only the "Item ID" column (the editor's Tag) gets a lookup. F12 in any other
                ' column moves the current cell to the first cell of the last row and returns
                ' without showing the popup.
                Select Case TXT_GRID.Tag
                    Case Is = "Item ID"
                        CTRL = CTRL_KEYPRESS.T_ITE

                        F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_IN_MAIN"
                        F.Pro_Param.Add(TXT_GRID.Text.Trim)
                        F.Pro_Param.Add("FALSE")
                        F.Pro_Param.Add("FALSE")
                        F.Pro_Param.Add(T_ID.Text.Trim)
                        F.Pro_Param.Add(VALUEFILTER)

                    Case Else
                        If DGV1.RowCount > 0 Then
                            DGV1.CurrentCell = DGV1.Rows(DGV1.RowCount - 1).Cells(0)
                            Exit Sub
                        End If

                End Select

                With F
                    Me.Controls.Add(F)
                    ' The popup goes above the cell when the cell's top is in DGV1's lower half,
                    ' otherwise below it; its width is the cell's left offset. E.g. with a grid
                    ' height of 400, a cell at Y 300 gets a popup 300 high from the grid's top. A
                    ' 20-high cell at Y 100 gets one 281 high, starting at Y 119.
                    Dim Rec As Rectangle = DGV1.GetCellDisplayRectangle(DGV1.CurrentCell.ColumnIndex, DGV1.CurrentCell.RowIndex, False)
                    If Rec.Y > DGV1.Height / 2 Then
                        F.Size = New System.Drawing.Size(Rec.Left, Rec.Y)
                        ' Adding the Left and Top of each container between DGV1 and the form
                        ' turns grid coordinates into form coordinates for the child popup.
                        F.Location = New System.Drawing.Point(DGV1.Left + TC.SelectedTab.Left + SC.Left + SC1.Left + SC1.Panel2.Left, DGV1.Top + TC.Top + TC.SelectedTab.Top + SC.Top + SC1.Top + SC1.Panel2.Top)
                    Else
                        F.Size = New System.Drawing.Size(Rec.Left, DGV1.Height - Rec.Bottom + 1)
                        F.Location = New System.Drawing.Point(DGV1.Left + TC.SelectedTab.Left + SC.Left + SC1.Left + SC1.Panel2.Left, Rec.Y + Rec.Height - 1 + DGV1.Top + TC.Top + TC.SelectedTab.Top + SC.Top + SC1.Top + SC1.Panel2.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' Same result rule as the Enter popup: none reports not found, one is taken at
                    ' once.
                    Select Case .DGV.RowCount
                        Case Is = 0
                            .Close()
                            CustomClass.CustomModule.Loading_Message(MSG_TYPE.NOTI, MSG_KEY.NOT_FOUND)
                        Case Is = 1
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With

            End If
        Catch ex As Exception
            Call CustomClass.CustomModule.Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERR_SQL, ex.Message)
        End Try
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Clicks on the header row or header column (index -1) are ignored. Other cells make the
        ' same selection as the single-result path.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub
End Class
