' One handler serves every listed button and picks its branch by checking which control raised the
' click. Lookup buttons open a picker dialog configured with a stored procedure name and two
' parameters, then copy cells of the chosen row back into the form. Message buttons insert, update
' or delete rows in dorvolio_mt_msg straight away, while shipping-address buttons change only the
' in-memory DT_SHIP table, which a grid window built at runtime also displays. Search and zone
' buttons fill DGV1, DGV2 and DGV3. B_SHOW reads the rows selected in DGV2, which B_ASSIGN
' reloads. Any exception in any branch is caught and shown as a critical message.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles B_ID.Click, B_CUS_GRO.Click, B_TERM.Click, B_METH.Click, B_POS.Click, _
                B_MSG.Click, B_MSG_ADD.Click, B_MSG_EDIT.Click, B_MSG_DEL.Click, _
                B_SHIP_LIST.Click, B_SHIP_ADD.Click, B_SHIP_EDIT.Click, B_SHIP_DEL.Click, _
                B_SEARCH.Click, B_BILL.Click, _
                B_ASSIGN.Click, B_B4.Click, B_SHOW.Click
        ' Every branch sits inside this one Try, so a failed dialog, query or grid call ends the
        ' click with a message instead of propagating to the caller.
        Try
            ' Branches compare sender by reference, so exactly one runs per click, and a button
            ' left out of the Handles list never reaches this method.
            If sender Is B_ID Then
                Dim nDIALOG As New CustomClass.DIALOG
                With nDIALOG
                    ' The second parameter is "FALSE" here, unlike the "TRUE" passed by every
                    ' other lookup below; the dialog's own code decides what it means.
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("FALSE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nROW As DataGridViewRow
                        ' SelectedRows(0) is read only after OK; if no row is selected, Item(0)
                        ' throws and the Catch shows the error. The first cell is turned into an
                        ' index in ARR_INDEX(0) before B_N.PerformClick raises that button's
                        ' Click, so its handler runs with the new index already in place.
                        nROW = .dgv.SelectedRows.Item(0)
                        '* Set ID
                        ARR_INDEX(0) = INDEX_NUM("dorvolio_mt_emp", nROW.Cells.Item(0).Value, "")
                        '* Call Event Click Next
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_CUS_GRO Then
                ' The group, term, method and position lookups share one pattern and differ only
                ' in procedure name and target text box, each writing back cell 0 of the chosen
                ' row.
                Dim nDIALOG As New CustomClass.DIALOG
                With nDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP_GRO"
                    .Pro_Param.Add(T_CUS_GRO.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nROW As DataGridViewRow
                        nROW = .dgv.SelectedRows.Item(0)
                        '* Set ID
                        T_CUS_GRO.Text = nROW.Cells.Item(0).Value
                    End If
                End With
            ElseIf sender Is B_TERM Then
                Dim nDIALOG As New CustomClass.DIALOG
                With nDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nROW As DataGridViewRow
                        nROW = .dgv.SelectedRows.Item(0)
                        '* Set ID
                        T_TERM.Text = nROW.Cells.Item(0).Value
                    End If
                End With
            ElseIf sender Is B_METH Then
                Dim nDIALOG As New CustomClass.DIALOG
                With nDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    .Pro_Param.Add(T_METH.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nROW As DataGridViewRow
                        nROW = .dgv.SelectedRows.Item(0)
                        '* Set ID
                        T_METH.Text = nROW.Cells.Item(0).Value
                    End If
                End With
            ElseIf sender Is B_POS Then
                Dim nDIALOG As New CustomClass.DIALOG
                With nDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_POS"
                    .Pro_Param.Add(T_POS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nROW As DataGridViewRow
                        nROW = .dgv.SelectedRows.Item(0)
                        '* Set ID
                        T_POS.Text = nROW.Cells.Item(0).Value
                    End If
                End With
            ElseIf sender Is B_MSG Then
                ' The message lookup also copies the second cell into T_MSG_DESC, and only then
                ' enables edit and delete, because both of those branches act on the id held in
                ' T_MSG.
                Dim nDIALOG As New CustomClass.DIALOG
                With nDIALOG
                    .Text = "New Employee Message"
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_MSG"
                    .Pro_Param.Add(T_MSG.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nROW As DataGridViewRow
                        nROW = .dgv.SelectedRows.Item(0)
                        '* Set ID
                        T_MSG.Text = nROW.Cells.Item(0).Value
                        T_MSG_DESC.Text = nROW.Cells.Item(1).Value
                        '* Enabled Control
                        EnableCtrl(True, B_MSG_DEL, B_MSG_EDIT)
                    End If
                End With
            ElseIf sender Is B_MSG_ADD Then
                ' Adding opens MT_MSG with a 0 id and an empty description as parameters and K_INC
                ' disabled; nothing is written unless the dialog returns OK and the description is
                ' not blank.
                Dim nDIALOG As New MT_MSG
                With nDIALOG
                    '* Disable ID
                    .K_INC.Enabled = False
                    '* Assign Param
                    .Params.Add(0)
                    .Params.Add("")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        '* Check 
                        If .T_DESC.Text.Trim <> "" Then
                            ' The next id is the largest int_id plus one, and COALESCE turns an
                            ' empty table into 0 + 1 = 1; for example, ids 1, 2 and 5 give 6.
                            ' Reading the id and inserting the row are two separate calls.
                            Dim nDT As DataTable = GetTable("dorvolio_mt_msg T1", "COALESCE(MAX(T1.int_id), 0) + 1", Nothing, Nothing, Nothing, Nothing)
                            ' The computed id is stored in T_MSG before the insert, so the insert
                            ' and any later edit or delete use that same value.
                            T_MSG.Text = nDT(0)(0)
                            T_MSG_DESC.Text = .T_DESC.Text.Trim
                            '* Update Database
                            InsertTable("dorvolio_mt_msg", "int_id", T_MSG.Text.Trim, "var_desc", T_MSG_DESC.Text.Trim)
                            '* Enabled Control
                            EnableCtrl(True, B_MSG_DEL, B_MSG_EDIT)
                        End If
                    End If
                End With
            ElseIf sender Is B_MSG_EDIT Then
                ' Editing passes the current id and description as parameters; on OK with a
                ' non-blank description, the row keyed by int_id is updated with the new text and
                ' with K_INC written as tin_inactive 1 or 0. A blank description leaves both the
                ' box and the row unchanged.
                Dim nDIALOG As New MT_MSG
                With nDIALOG
                    .Text = "Edit Employee Message"
                    .Params.Add(T_MSG.Text.Trim)
                    .Params.Add(T_MSG_DESC.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        '* Check 
                        If .T_DESC.Text.Trim <> "" Then
                            T_MSG_DESC.Text = .T_DESC.Text.Trim
                            '* Update Database
                            UpdateTable("dorvolio_mt_msg", _
                                        New Object() {"int_id", "=", T_MSG.Text.Trim}, _
                                        "var_desc", T_MSG_DESC.Text.Trim, _
                                        "tin_inactive", If(.K_INC.Checked = True, 1, 0))
                        End If

                    End If
                End With
            ElseIf sender Is B_MSG_DEL Then
                ' The row is deleted only when the confirmation returns True. Afterwards the id,
                ' the description and K_ALE are cleared and edit and delete are disabled, so
                ' neither can act on the removed id.
                If Loading_Message(MSG_TYPE.Conform, MSG_KEY.Remove, "employee message", T_MSG.Text.Trim) = True Then
                    '* Update Databases
                    DeleteTable("dorvolio_mt_msg", "int_id", "=", T_MSG.Text.Trim)
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Updated, "employee message", T_MSG.Text.Trim)
                    '* Clear Ctrl
                    ClearCtrl(New Control() {T_MSG, T_MSG_DESC, K_ALE}, True)
                    '* Disable Ctrl
                    EnableCtrl(False, B_MSG_DEL, B_MSG_EDIT)
                End If
            ElseIf sender Is B_SHIP_LIST Then
                ' The list window is created anew on each click and kept in the field F_SHIP_LIST
                ' rather than a local, so other members of the class can reach it while it is
                ' open.
                F_SHIP_LIST = New Form
                MyIcon(F_SHIP_LIST)
                AddHandler F_SHIP_LIST.Load, AddressOf MyLoadForm
                With F_SHIP_LIST
                    Dim nDGV As New CustomDataGridView
                    With nDGV
                        .Dock = DockStyle.Fill
                        .ReadOnly = True
                        .AllowUserToAddRows = False
                        .IsDisplayRowNumber = True
                    End With
                    ' The double-click and key handlers are attached to this grid instance, which
                    ' exists only for this click, so they never pile up on one grid across clicks.
                    AddHandler nDGV.CellDoubleClick, AddressOf MyGridCellDoubleClick
                    AddHandler nDGV.KeyDown, AddressOf MyGridKeyDown
                    '* Set Header
                    GridHeader(nDGV, _
                                      New String() {"Id", "Address Name", "Address", "Default Shipping Address"}, _
                                      New Integer() {1, 15, 20, 15}, _
                                      New String() {"Default Shipping Address"}, _
                                      New ColumnType() {ColumnType.BooleanColumn}, _
                                      Nothing)
                    ' Column 0 holds var_id. It is hidden from view but still read back as the row
                    ' key once a row is chosen.
                    nDGV.Columns(0).Visible = False

                    '* Header Style
                    nDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    '* Selection Mode
                    nDGV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    '* Header Auto Size
                    nDGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    ' Each DT_SHIP row becomes one grid row in the order id, name, address,
                    ' default flag, matching the four headers; the seven address-line columns are
                    ' not shown.
                    DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(
                        Sub(nRow)
                            nDGV.Rows.Add(nRow.Item("var_id"), nRow.Item("var_name"), nRow.Item("var_addr"), nRow.Item("tin_default"))
                        End Sub)
                    ' The current cell is placed in column 1 of the first visible row, because the
                    ' hidden column 0 cannot be current. With an empty table, FirstOrDefault
                    ' yields Nothing and no cell is current.
                    nDGV.CurrentCell = nDGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible = True).Select(Function(r) r.Cells(1)).FirstOrDefault
                    .Controls.Add(nDGV)
                    .Size = New Size(600, 500)
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowInTaskbar = False
                    .MaximizeBox = False
                    .MinimizeBox = False
                    .FormBorderStyle = FormBorderStyle.FixedSingle
                    ' After OK, the chosen row's hidden id goes into T_ADDR_NAME.Tag, which the
                    ' edit and delete branches use to find the DT_SHIP row. The window is disposed
                    ' whatever the result, since ShowDialog leaves a modal form undisposed.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nROW As DataGridViewRow
                        nROW = nDGV.SelectedRows.Item(0)
                        '* Set Ship Name
                        T_ADDR_NAME.Tag = nROW.Cells.Item(0).Value
                        T_ADDR_NAME.Text = nROW.Cells.Item(1).Value
                        '* Shipping
                        T_SHIP.Text = nROW.Cells.Item(2).Value
                        K_SHIP.Checked = nROW.Cells.Item(3).Value
                        EnableCtrl(True, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                    End If
                    .Dispose()
                End With
            ElseIf sender Is B_SEARCH Then
                '* Select Procedure
                DGV1.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_MT_EMP_TRAN", _
                                               "P1", T_ID.Text.Trim, _
                                               "P2", C_STATUS.Text.Trim, _
                                               "P3", C_RANGE.Text.Trim, _
                                               "P4", D_DF.Value.Date, _
                                               "P5", D_DT.Value.Date, _
                                               "P6", C_LIST.GetItemChecked(1), _
                                               "P7", C_LIST.GetItemChecked(2), _
                                               "P8", C_LIST.GetItemChecked(3), _
                                               "P9", C_LIST.GetItemChecked(4), _
                                               "P10", C_LIST.GetItemChecked(5)).Tables(0)
                '* Format Grid
                Dim nFormat As New List(Of String)
                ' P1 to P10 carry the id, status, range text, the date part of both pickers and
                ' the checked states of C_LIST items 1 to 5. Item 0 is not passed.
                Dim nIndex As New List(Of Integer)
                ' Each Decimal or Double column adds its index and a matching "N" format built
                ' from P_DEC_AMT, so a P_DEC_AMT of 2 gives "N2". The two arrays stay parallel:
                ' format i applies to column index i.
                DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(
                    Sub(nCol)
                        If nCol.ValueType Is GetType(Decimal) OrElse nCol.ValueType Is GetType(Double) Then
                            nIndex.Add(nCol.Index)
                            nFormat.Add("N" & Me.P_DEC_AMT)
                        End If
                    End Sub)
                DGV1.IsNumberDoubleIndex = nIndex.ToArray
                DGV1.IsNumberDoubleFormatIndex = nFormat.ToArray
                DGV1.AutoResizeColumns()
            ElseIf sender Is B_BILL Then
                ' The billing address is edited in MT_SHIP_ADDR with its name and default controls
                ' hidden and a fixed height of 401. Addr(0) to Addr(6) map in order to T_ADDR_1 to
                ' T_ADDR_7 and are copied back only on OK, so Cancel leaves the form unchanged.
                Dim n_MT_ADDR As New MT_SHIP_ADDR
                With n_MT_ADDR
                    .Text = "Edit Address Information"
                    .Height = 401
                    VisibleCtrl(False, .L_ADDR_NAME, .T_ADDR_NAME, .K_SHIP)
                    .T_ADDR.Text = T_ADDR.Text.Trim
                    .T_ADDR_1.Text = Addr(0).Text.Trim
                    .T_ADDR_2.Text = Addr(1).Text.Trim
                    .T_ADDR_3.Text = Addr(2).Text.Trim
                    .T_ADDR_4.Text = Addr(3).Text.Trim
                    .T_ADDR_5.Text = Addr(4).Text.Trim
                    .T_ADDR_6.Text = Addr(5).Text.Trim
                    .T_ADDR_7.Text = Addr(6).Text.Trim
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        T_ADDR.Text = .T_ADDR.Text.Trim
                        Addr(0).Text = .T_ADDR_1.Text.Trim
                        Addr(1).Text = .T_ADDR_2.Text.Trim
                        Addr(2).Text = .T_ADDR_3.Text.Trim
                        Addr(3).Text = .T_ADDR_4.Text.Trim
                        Addr(4).Text = .T_ADDR_5.Text.Trim
                        Addr(5).Text = .T_ADDR_6.Text.Trim
                        Addr(6).Text = .T_ADDR_7.Text.Trim
                    End If
                End With
            ElseIf sender Is B_SHIP_ADD Then
                ' The dialog receives the shared DT_SHIP and AddedMode. If some row is already
                ' marked default, the new address's default box starts unchecked.
                Dim n_MT_ADDR As New MT_SHIP_ADDR
                With n_MT_ADDR
                    .Text = "Add Shipping Address Information"
                    .DT_SHIP = DT_SHIP
                    .AddedMode = True
                    If Not IsNothing(DT_SHIP.Rows.Cast(Of DataRow).Where(Function(R2) CBool(R2.Item("tin_default")) = True).FirstOrDefault) Then
                        .K_SHIP.Checked = False
                    End If
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Only one row stays default: when the new address is checked, every
                        ' existing row's tin_default is cleared before the new row is added.
                        If .K_SHIP.Checked Then DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(nRow) nRow.Item("tin_default") = False)
                        ' The new id starts at the row count plus one, for example 3 rows give 4,
                        ' and is raised past any id already in use.
                        Dim nNewRow As Integer = DT_SHIP.Rows.Count + 1
                        ' With ids 1, 2 and 4, the starting value 4 is already taken, so the loop
                        ' moves on to 5. Select compares var_id as a quoted string.
                        Do While DT_SHIP.Select("var_id = '" & nNewRow & "'").Length > 0
                            nNewRow += 1
                        Loop
                        ' Values are added by position, so their order must match DT_SHIP's
                        ' columns: id, name, address, seven address lines, default flag.
                        DT_SHIP.Rows.Add(nNewRow, .T_ADDR_NAME.Text.Trim, .T_ADDR.Text.Trim, .T_ADDR_1.Text.Trim, .T_ADDR_2.Text.Trim, .T_ADDR_3.Text.Trim, .T_ADDR_4.Text.Trim, .T_ADDR_5.Text.Trim, _
                                         .T_ADDR_6.Text.Trim, .T_ADDR_7.Text.Trim, .K_SHIP.Checked)

                        ' Putting the new id in the Tag lets edit and delete work on the added row
                        ' straight away.
                        T_ADDR_NAME.Tag = nNewRow
                        T_ADDR_NAME.Text = .T_ADDR_NAME.Text.Trim
                        T_SHIP.Text = .T_ADDR.Text.Trim
                        K_SHIP.Checked = .K_SHIP.Checked
                        EnableCtrl(True, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                    End If
                End With
            ElseIf sender Is B_SHIP_EDIT Then
                Dim n_MT_ADDR As New MT_SHIP_ADDR
                ' The row is found through the Tag id; if nothing matches, (0) throws and the
                ' Catch reports it. The DataRow is changed in place, so DT_SHIP is updated without
                ' removing and re-adding the row.
                Dim nROW As DataRow = DT_SHIP.Select("var_id = '" & T_ADDR_NAME.Tag & "'")(0)
                With n_MT_ADDR
                    .Text = "Edit Shipping Address Information"
                    .DT_SHIP = DT_SHIP

                    .T_ADDR_NAME.Text = nROW.Item("var_name")
                    .T_ADDR.Text = nROW.Item("var_addr")
                    .T_ADDR_1.Text = nROW.Item("var_addr1")
                    .T_ADDR_2.Text = nROW.Item("var_addr2")
                    .T_ADDR_3.Text = nROW.Item("var_addr3")
                    .T_ADDR_4.Text = nROW.Item("var_addr4")
                    .T_ADDR_5.Text = nROW.Item("var_addr5")
                    .T_ADDR_6.Text = nROW.Item("var_addr6")
                    .T_ADDR_7.Text = nROW.Item("var_addr7")
                    .K_SHIP.Checked = nROW.Item("tin_default")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The same single-default rule applies here: all flags are cleared, then
                        ' this row gets its own checked state, so at most one row is default.
                        If .K_SHIP.Checked Then DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) R.Item("tin_default") = False)
                        nROW.Item("var_name") = .T_ADDR_NAME.Text.Trim
                        nROW.Item("var_addr") = .T_ADDR.Text.Trim
                        nROW.Item("var_addr1") = .T_ADDR_1.Text.Trim
                        nROW.Item("var_addr2") = .T_ADDR_2.Text.Trim
                        nROW.Item("var_addr3") = .T_ADDR_3.Text.Trim
                        nROW.Item("var_addr4") = .T_ADDR_4.Text.Trim
                        nROW.Item("var_addr5") = .T_ADDR_5.Text.Trim
                        nROW.Item("var_addr6") = .T_ADDR_6.Text.Trim
                        nROW.Item("var_addr7") = .T_ADDR_7.Text.Trim
                        nROW.Item("tin_default") = .K_SHIP.Checked
                        T_ADDR_NAME.Text = .T_ADDR_NAME.Text.Trim
                        T_SHIP.Text = .T_ADDR.Text.Trim
                        K_SHIP.Checked = .K_SHIP.Checked
                    End If
                End With
            ElseIf sender Is B_SHIP_DEL Then
                ' Delete compares var_id and Tag as integers, while edit uses a string Select;
                ' CInt needs a numeric Tag. After a removal the Tag becomes "" and this button is
                ' disabled.
                If Loading_Message(MSG_TYPE.Conform, MSG_KEY.Remove, "shipping address", T_ADDR_NAME.Text.Trim) = True Then
                    '* Remove Row datatable
                    Dim nROW As DataRow = DT_SHIP.Rows.Cast(Of DataRow).Where(Function(R) CInt(R.Item("var_id")) = CInt(T_ADDR_NAME.Tag)).FirstOrDefault
                    If Not IsNothing(nROW) Then
                        DT_SHIP.Rows.Remove(nROW)
                        ' Clearing the Tag, name, address and flag and disabling the controls
                        ' leaves nothing pointing at the removed row.
                        T_ADDR_NAME.Tag = ""
                        T_ADDR_NAME.Text = ""
                        T_SHIP.Text = ""
                        K_SHIP.Checked = False
                        EnableCtrl(False, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                    End If
                End If
            ElseIf sender Is B_B4 Then
                ' The history dialog gets the id, P_DEC_AMT and "MT-EMP" as ordered parameters,
                ' plus labels copied from this form.
                Dim n_MT_IN As New MT_IN_HIS
                With n_MT_IN
                    '* Assign Param
                    .Params.Add(Me.T_ID.Text.Trim)
                    .Params.Add(Me.P_DEC_AMT)
                    .Params.Add("MT-EMP")
                    '* Assign Ctrl
                    .L_CUS_ID.Text = "Employee"
                    ' " - " and the name are appended only when the name is not blank, so an id of
                    ' "E01" with an empty name shows just "E01".
                    .L_CUS.Text = Me.T_ID.Text.Trim & If(Me.T_NAME_EN.Text.Trim <> "", " - " & Me.T_NAME_EN.Text.Trim, "")
                    .L_TERM.Text = Me.T_TERM.Text.Trim
                    .L_METH.Text = Me.T_METH.Text.Trim
                    .L_CREDIT.Text = Me.T_T1.Text.Trim
                    .L_CREDIT_TEM.Text = Me.T_T2.Text.Trim
                    .L_CREDIT_TOTAL.Text = Me.T_T3.Text.Trim
                    .L_OUT.Text = Me.T_T4.Text.Trim
                    .L_BAL.Text = Me.T_T5.Text.Trim
                    .ShowDialog()
                End With
            ElseIf sender Is B_ASSIGN Then
                ' Zones are assigned only when the id exists in dorvolio_mt_emp and is not
                ' inactive, with a null tin_inactive counted as 0. Otherwise nothing happens and
                ' no message is shown.
                Dim nDT_CUS As DataTable = GetTable("dorvolio_mt_emp", "var_id", Nothing, _
                                                    New Object() {"var_id", "=", T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, _
                                                    Nothing, Nothing)
                If nDT_CUS.Rows.Count > 0 Then
                    Dim nNEW_EMP_ZONE As New MT_EMP_ZONE
                    With nNEW_EMP_ZONE
                        '* Add Param
                        .Param.Add(nDT_CUS(0)(0))
                        ' After OK, DGV2 reloads this employee's zones through a left join, so a
                        ' zone code with no match in dorvolio_mt_cus_zone still appears, with a
                        ' blank name.
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            '* Load Data Grid
                            DGV2.DataSource = GetTable("dorvolio_mt_emp_zone T1 LEFT JOIN dorvolio_mt_cus_zone T2 ON T1.var_cus_zone = T2.var_id", "T1.var_cus_zone AS `Customer Zone Code`, T2.var_name AS `Customer Zone Name`", "T2.var_id", _
                                                       New Object() {"T1.var_empid", "=", nDT_CUS(0)(0)}, _
                                                       Nothing, Nothing)
                            ' DGV3 is cleared according to how it was filled: unbound rows need
                            ' Rows.Clear, while a bound grid is emptied by dropping its
                            ' DataSource, since Rows.Clear is not allowed on a bound grid.
                            If IsNothing(DGV3.DataSource) Then
                                DGV3.Rows.Clear()
                            Else
                                DGV3.DataSource = Nothing
                            End If
                        End If
                    End With
                End If
            ElseIf sender Is B_SHOW Then
                ' P1 is a quoted, comma-separated list of the codes in DGV2's selected rows, so
                ' codes A1 and B2 give 'A1','B2'. With no selection it becomes ''.
                DGV3.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_MT_EMP_ZONE_LINK_CUS", _
                                               "P1", "'" & String.Join("','", DGV2.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(R) CStr(R.Cells(0).Value)).ToList) & "'").Tables(0)
                DGV3.AutoResizeColumns()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Fail, ex.Message)
        End Try
    End Sub
End Class
