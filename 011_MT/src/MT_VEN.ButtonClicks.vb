' Handles every lookup and action button on the vendor form through one handler that branches on
' which button raised the event. Lookup buttons open the shared DIALOG with a stored-procedure
' name and the current text box value, then copy the chosen row's cells back into the form.
' Message buttons read and write the dorvolio_mt_msg table directly. The shipping address buttons
' change only the in-memory DT_SHIP table and the T_ADDR_NAME, T_SHIP and K_SHIP controls, and
' T_ADDR_NAME.Tag carries the selected row's var_id between the list, add, edit and delete
' branches. The search button fills the form's grid from a stored procedure, and the remaining
' buttons open billing-address and history dialogs filled from the form's fields.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class MT_VEN
    Inherits Form

    ''' <summary>
    ''' One handler serves all 17 buttons listed below, and each has its own branch selected by
    ''' comparing sender by reference, so adding a button means both listing it here and adding a
    ''' matching ElseIf.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) Handles _
        B_ID.Click, _
        B_CUS_GRO.Click, _
        B_TERM.Click, _
        B_METH.Click, _
        B_ACC.Click, _
        B_CUR.Click, _
        B_MSG.Click, _
        B_MSG_ADD.Click, _
        B_MSG_EDIT.Click, _
        B_MSG_DEL.Click, _
        B_SHIP_LIST.Click, _
        B_SHIP_ADD.Click, _
        B_SHIP_EDIT.Click, _
        B_SHIP_DEL.Click, _
        B_SEARCH.Click, _
        B_BILL.Click, _
        B_B4.Click
        ' All branches share this Try, so a failure in any of them ends at the single error
        ' message below rather than escaping to the caller.
        Try
            If sender Is B_ID Then
                Dim _DIALOG As New DIALOG
                With _DIALOG
                    ' The vendor lookup passes "FALSE" as its second parameter, while every other
                    ' lookup passes "TRUE"; the value goes straight into the procedure's
                    ' parameters.
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("FALSE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' An OK result is taken to mean a row is selected; if none were,
                        ' SelectedRows(0) would throw and the catch block would report it.
                        Dim _DGV_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        ' Stores the result of INDEX_NUM for the chosen id in slot 1 of ARR_INDEX,
                        ' then raises B_N's Click so that handler runs with the new value in
                        ' place.
                        ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", _DGV_ROW.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_CUS_GRO Then
                Dim _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN_GRO"
                    .Pro_Param.Add(T_CUS_GRO.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _DGV_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        ' Only the group id is copied from the lookup; the linked account is then
                        ' looked up separately below.
                        T_CUS_GRO.Text = _DGV_ROW.Cells(0).Value
                        ' The filter array is read as field, operator, value groups joined by AND,
                        ' selecting the account-set row of type AP-GRO for the chosen group; the
                        ' COALESCE calls turn missing values into empty strings so they can be
                        ' assigned to Text.
                        Dim _DT As DataTable = GetTable( _
                        "dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id", _
                        "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'", Nothing, _
                        New Object() {"T1.var_type", "=", "AP-GRO", "AND", "T1.var_groupid", "=", T_CUS_GRO.Text.Trim}, Nothing, Nothing)
                        ' When the group has no account-set row, T_ACC and T_ACC_NAME keep
                        ' whatever they held before.
                        If _DT.Rows.Count > 0 Then
                            T_ACC.Text = _DT(0)(0)
                            T_ACC_NAME.Text = _DT(0)(1)
                        End If
                    End If
                End With
            ElseIf sender Is B_TERM Then
                Dim _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _DGV_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        T_TERM.Text = _DGV_ROW.Cells(0).Value
                    End If
                End With
            ElseIf sender Is B_METH Then
                Dim _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    .Pro_Param.Add(T_METH.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _DGV_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        T_METH.Text = _DGV_ROW.Cells(0).Value
                    End If
                End With
            ElseIf sender Is B_ACC Then
                Dim _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _DGV_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC.Text = _DGV_ROW.Cells(0).Value
                        ' Unlike the id cell, the name cell goes through NullOK before reaching
                        ' the text box.
                        T_ACC_NAME.Text = NullOK(_DGV_ROW.Cells(1).Value)
                    End If
                End With
            ElseIf sender Is B_CUR Then
                Dim _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                    .Pro_Param.Add(T_CUR.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _DGV_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CUR.Text = _DGV_ROW.Cells(0).Value
                    End If
                End With
            ElseIf sender Is B_MSG Then
                Dim _DIALOG As New DIALOG
                With _DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_MSG"
                    .Pro_Param.Add(T_MSG.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _DGV_ROW As DataGridViewRow = .dgv.SelectedRows(0)
                        T_MSG.Text = _DGV_ROW.Cells(0).Value
                        T_MSG_DESC.Text = _DGV_ROW.Cells(1).Value
                        ' The edit and delete buttons for messages are enabled only once a message
                        ' has been picked or created, and disabled again after a delete.
                        EnableCtrl(True, B_MSG_DEL, B_MSG_EDIT)
                    End If
                End With
            ElseIf sender Is B_MSG_ADD Then
                Dim _MT_MSG As New MT_MSG
                With _MT_MSG
                    .Text = "New Vendor Message"
                    ' A new message cannot be marked inactive, so K_INC is disabled; the id 0 and
                    ' empty description tell the dialog there is no existing record.
                    .K_INC.Enabled = False
                    .Params.Add(0)
                    .Params.Add("")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' A blank description after trimming skips the insert entirely, leaving
                        ' T_MSG and T_MSG_DESC unchanged.
                        If Not .T_DESC.Text.Trim = "" Then
                            ' The next id is one past the current maximum, or 1 on an empty table;
                            ' with a highest int_id of 7 the new message gets 8.
                            Dim _DT_ID As DataTable = GetTable("dorvolio_mt_msg T1", "COALESCE(MAX(T1.int_id), 0) + 1", Nothing, Nothing, Nothing, Nothing)
                            T_MSG.Text = _DT_ID(0)(0)
                            T_MSG_DESC.Text = .T_DESC.Text.Trim()
                            ' Arguments alternate column name and value, writing int_id and
                            ' var_desc.
                            InsertTable("dorvolio_mt_msg", "int_id", T_MSG.Text.Trim(), "var_desc", T_MSG_DESC.Text.Trim())
                            EnableCtrl(True, B_MSG_DEL, B_MSG_EDIT)
                        End If
                    End If
                End With
            ElseIf sender Is B_MSG_EDIT Then
                Dim _MT_MSG As New MT_MSG
                With _MT_MSG
                    .Text = "Edit Vendor Message"
                    ' The dialog receives the current id and description, mirroring the 0 and
                    ' empty values passed when adding.
                    .Params.Add(T_MSG.Text.Trim)
                    .Params.Add(T_MSG_DESC.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        If Not .T_DESC.Text.Trim = "" Then
                            T_MSG_DESC.Text = .T_DESC.Text.Trim()
                            ' The record is matched on int_id, and both the description and the
                            ' inactive flag (1 when K_INC is checked, otherwise 0) are written
                            ' back.
                            UpdateTable( _
                            "dorvolio_mt_msg", _
                            New Object() {"int_id", "=", T_MSG.Text.Trim}, _
                            "var_desc", T_MSG_DESC.Text.Trim, _
                            "tin_inactive", If(.K_INC.Checked, 1, 0))
                        End If
                    End If
                End With
            ElseIf sender Is B_MSG_DEL Then
                ' Nothing is deleted unless the confirmation returns true; afterwards the message
                ' fields and K_ALE are cleared and the edit and delete buttons disabled.
                If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.Remove, "vendor message", T_MSG.Text.Trim) Then
                    DeleteTable("dorvolio_mt_msg", New Object() {"int_id", "=", T_MSG.Text.Trim})
                    Loading_Message(MSG_TYPE.Inform, MSG_KEY.Removed, "vendor message", T_MSG.Text.Trim)
                    ClearCtrl(New Control() {T_MSG, T_MSG_DESC, K_ALE}, True)
                    EnableCtrl(False, B_MSG_DEL, B_MSG_EDIT)
                End If
            ElseIf sender Is B_SHIP_LIST Then
                ' A fresh form is built on every click and disposed once its dialog closes, so
                ' F_SHIP_LIST never refers to a form that stays open.
                F_SHIP_LIST = New Windows.Forms.Form
                MyIcon(F_SHIP_LIST)
                AddHandler F_SHIP_LIST.Load, AddressOf MyLoadForm
                With F_SHIP_LIST
                    Dim DGV As New CustomClass.CustomDataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .IsDisplayRowNumber = True}
                    AddHandler DGV.CellDoubleClick, AddressOf MyGridCellDoubleClick
                    AddHandler DGV.KeyDown, AddressOf MyGridKeyDown
                    With DGV
                        ' Four columns with widths 1, 15, 20 and 15; only "Default Shipping
                        ' Address" is created as a checkbox column.
                        GridHeader(DGV, New String() { _
                                   "Id", _
                                   "Address Name", _
                                   "Address", _
                                   "Default Shipping Address"}, _
                        New Integer() {1, 15, 20, 15}, New String() {"Default Shipping Address"}, New CustomModule.ColumnType() {CustomModule.ColumnType.CheckBoxColumn}, Nothing)

                        ' The id column stays in the grid so the chosen row's var_id can be read
                        ' back, but it is hidden from the user.
                        .Columns(0).Visible = False
                        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                        ' Rows for which RowHide returns true are left out of the list, and cells
                        ' are taken by column name, so DT_SHIP must contain var_id, var_name,
                        ' var_addr and tin_default.
                        DT_SHIP.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(ROW)
                                                                             If RowHide(ROW) Then
                                                                             Else
                                                                                 .Rows.Add(New Object() {ROW("var_id"), ROW("var_name"), ROW("var_addr"), ROW("tin_default")})
                                                                             End If
                                                                         End Sub)
                        .CurrentCell = .Rows.Cast(Of DataGridViewRow).Where(Function(X) X.Selected = True).Select(Function(X) X.Cells(0)).FirstOrDefault

                    End With

                    .Controls.Add(DGV)
                    .Size = New Size(600, 500)
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowInTaskbar = False
                    .MaximizeBox = False
                    .MinimizeBox = False
                    .FormBorderStyle = FormBorderStyle.FixedSingle
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The first selected row feeds the form: its hidden id goes into
                        ' T_ADDR_NAME.Tag for the later edit and delete branches, and its checkbox
                        ' value sets K_SHIP.
                        With DGV.SelectedRows(0)
                            T_ADDR_NAME.Tag = .Cells(0).Value
                            T_ADDR_NAME.Text = .Cells(1).Value
                            T_SHIP.Text = .Cells(2).Value
                            K_SHIP.Checked = .Cells(3).Value
                            EnableCtrl(True, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                        End With
                    End If
                    .Dispose()
                End With
            ElseIf sender Is B_SEARCH Then
                ' The form's own DGV is used here, not the local grid built in the list branch.
                With DGV
                    .DataSource = GetProcedure("DORVOLIO_PRO_LOAD_MT_VEN_TRAN", _
                    New Object() {"P1", T_ID.Text.Trim, "P2", C_STATUS.Text.Trim, "P3", C_RANGE.Text.Trim, "P4", D_DF.Value.Date, "P5", D_DT.Value.Date, "P6", C_LIST.GetItemChecked(1), "P7", C_LIST.GetItemChecked(2), "P8", C_LIST.GetItemChecked(3), "P9", C_LIST.GetItemChecked(4), "P10", C_LIST.GetItemChecked(5)}).Tables(0)
                    Dim _FORMAT_LIST As New List(Of String)
                    Dim _INDEX_LIST As New List(Of Integer)
                    .Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(X)
                                                                            ' Decimal columns get number formatting unless their
                                                                            ' header contains "FCY", checked case-insensitively.
                                                                            ' The index and format lists are filled together, so
                                                                            ' their positions stay paired.
                                                                            If X.ValueType Is GetType(System.Decimal) And X.HeaderText.ToUpper.Contains("FCY") = False Then
                                                                                _INDEX_LIST.Add(X.Index)
                                                                                _FORMAT_LIST.Add("N" & P_DEC_AMT)
                                                                            End If
                                                                        End Sub)

                    ' The two arrays are parallel, so position n of the format list applies to the
                    ' column index at position n; with P_DEC_AMT of 2 each such column gets "N2",
                    ' showing 1234.5 as 1,234.50.
                    .IsNumberDoubleIndex = _INDEX_LIST.ToArray
                    .IsNumberDoubleFormatIndex = _FORMAT_LIST.ToArray

                    ' Columns are resized after the data and formats are applied so widths fit the
                    ' displayed values.
                    .AutoResizeColumns()
                End With
            ElseIf sender Is B_BILL Then
                ' The shipping address dialog is reused for the billing address, with the name and
                ' default controls hidden and its height fixed at 401.
                Dim _MT_SHIP_ADDR As New MT_SHIP_ADDR
                With _MT_SHIP_ADDR
                    .Text = "Edit Address Information"
                    .Height = 401
                    VisibleCtrl(False, .L_ADDR_NAME, .T_ADDR_NAME, .K_SHIP)
                    .T_ADDR.Text = T_ADDR.Text.Trim
                    ' The seven Addr entries map in order to T_ADDR_1 through T_ADDR_7, and values
                    ' are copied back only on OK, so cancelling leaves the form unchanged.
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
                Dim _MT_SHIP_ADDR As New MT_SHIP_ADDR
                With _MT_SHIP_ADDR
                    .Text = "Add Shipping Address Information"
                    .DT_SHIP = DT_SHIP
                    .AddedMode = True
                    ' When DT_SHIP already holds a row that is not marked deleted, the new address
                    ' starts as not default; otherwise K_SHIP keeps the dialog's own initial
                    ' state.
                    If Not IsNothing(DT_SHIP.Rows.Cast(Of DataRow).Where(Function(X) X.RowState <> DataRowState.Deleted).FirstOrDefault) Then .K_SHIP.Checked = False
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Choosing the new address as default first clears tin_default on the
                        ' existing rows, so the new row is added as the only one with the flag set
                        ' by this step.
                        If .K_SHIP.Checked Then
                            DT_SHIP.Rows.Cast(Of DataRow).ToList().ForEach(Sub(ROW) ROW("tin_default") = False)
                        End If
                        ' The new id starts at the table's row count plus one (with 3 rows the new
                        ' address gets 4) and is raised past any id already in use.
                        Dim _ID As Integer = DT_SHIP.Rows.Count + 1
                        ' The id is compared as quoted text in the filter, so an id of 4 is
                        ' matched against var_id = '4'.
                        Do While DT_SHIP.Select("var_id = '" & _ID & "'").Length > 0
                            _ID += 1
                        Loop
                        ' Values follow DT_SHIP's column order: id, name, main address, the seven
                        ' address lines, then the default flag.
                        DT_SHIP.Rows.Add(New Object() {_ID, .T_ADDR_NAME.Text.Trim, .T_ADDR.Text.Trim, .T_ADDR_1.Text.Trim, .T_ADDR_2.Text.Trim, .T_ADDR_3.Text.Trim, .T_ADDR_4.Text.Trim, .T_ADDR_5.Text.Trim, .T_ADDR_6.Text.Trim, .T_ADDR_7.Text.Trim, .K_SHIP.Checked})
                        ' The new id goes into the Tag so the edit and delete buttons enabled
                        ' below act on this row.
                        T_ADDR_NAME.Tag = _ID
                        T_ADDR_NAME.Text = .T_ADDR_NAME.Text.Trim
                        T_SHIP.Text = .T_ADDR.Text.Trim
                        K_SHIP.Checked = .K_SHIP.Checked
                        EnableCtrl(True, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                    End If
                End With
            ElseIf sender Is B_SHIP_EDIT Then
                Dim _MT_SHIP_ADDR As New MT_SHIP_ADDR
                ' The row is found by the id in T_ADDR_NAME.Tag; if no row matches, indexing the
                ' empty result throws and the catch block shows the error.
                Dim _DR As DataRow = DT_SHIP.Select("var_id = '" & T_ADDR_NAME.Tag & "'")(0)
                With _MT_SHIP_ADDR
                    .Text = "Edit Shipping Address Information"
                    ' The dialog is given the same DT_SHIP table, as in the add branch.
                    .DT_SHIP = DT_SHIP
                    .T_ADDR_NAME.Text = _DR("var_name")
                    .T_ADDR.Text = _DR("var_addr")
                    .T_ADDR_1.Text = _DR("var_addr1")
                    .T_ADDR_2.Text = _DR("var_addr2")
                    .T_ADDR_3.Text = _DR("var_addr3")
                    .T_ADDR_4.Text = _DR("var_addr4")
                    .T_ADDR_5.Text = _DR("var_addr5")
                    .T_ADDR_6.Text = _DR("var_addr6")
                    .T_ADDR_7.Text = _DR("var_addr7")
                    .K_SHIP.Checked = _DR("tin_default")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        If .K_SHIP.Checked Then
                            ' As in the add branch, every row's default flag is cleared before
                            ' this row's flag is written from K_SHIP.
                            DT_SHIP.Rows.Cast(Of DataRow).ToList().ForEach(Sub(ROW) ROW("tin_default") = False)
                        End If
                        ' _DR is a row of DT_SHIP itself, so these assignments change the table
                        ' directly with no separate save step.
                        _DR("var_name") = .T_ADDR_NAME.Text.Trim
                        _DR("var_addr") = .T_ADDR.Text.Trim
                        _DR("var_addr1") = .T_ADDR_1.Text.Trim
                        _DR("var_addr2") = .T_ADDR_2.Text.Trim
                        _DR("var_addr3") = .T_ADDR_3.Text.Trim
                        _DR("var_addr4") = .T_ADDR_4.Text.Trim
                        _DR("var_addr5") = .T_ADDR_5.Text.Trim
                        _DR("var_addr6") = .T_ADDR_6.Text.Trim
                        _DR("var_addr7") = .T_ADDR_7.Text.Trim
                        _DR("tin_default") = .K_SHIP.Checked
                        T_ADDR_NAME.Text = .T_ADDR_NAME.Text.Trim
                        T_SHIP.Text = .T_ADDR.Text.Trim
                        K_SHIP.Checked = .K_SHIP.Checked
                    End If
                End With
            ElseIf sender Is B_SHIP_DEL Then
                If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.Remove, "shipping address", T_ADDR_NAME.Text.Trim) Then
                    ' The row is matched by comparing var_id with the Tag value; when nothing
                    ' matches, the controls are left as they are.
                    Dim _DR As DataRow = DT_SHIP.Rows.Cast(Of DataRow).Where(Function(X) X("var_id") = T_ADDR_NAME.Tag).FirstOrDefault
                    If Not IsNothing(_DR) Then
                        ' Rows.Remove takes the row out of the table immediately instead of
                        ' marking it deleted, and the Tag is reset so the edit branch no longer
                        ' points at it.
                        DT_SHIP.Rows.Remove(_DR)
                        T_ADDR_NAME.Tag = ""
                        T_ADDR_NAME.Text = ""
                        T_SHIP.Text = ""
                        K_SHIP.Checked = False
                        EnableCtrl(False, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                    End If
                End If
            ElseIf sender Is B_B4 Then
                Dim _MT_IN_HIS As New MT_IN_HIS
                With _MT_IN_HIS
                    ' The history dialog gets the vendor id, P_DEC_AMT and the literal "MT-VEN" as
                    ' its parameters, in that order.
                    .Params.Add(T_ID.Text.Trim)
                    .Params.Add(P_DEC_AMT)
                    .Params.Add("MT-VEN")
                    .L_CUS_ID.Text = "Vendor"
                    ' The label shows "id - name" when an English name exists, and only the id
                    ' when T_NAME_EN is blank, so a vendor with an empty name shows just its id.
                    .L_CUS.Text = T_ID.Text.Trim & If(T_NAME_EN.Text.Trim <> "", " - " & T_NAME_EN.Text.Trim, "")
                    .L_TERM.Text = T_TERM.Text.Trim
                    .L_METH.Text = T_METH.Text.Trim
                    .L_CREDIT.Text = T_T1.Text.Trim
                    .L_CREDIT_TEM.Text = T_T2.Text.Trim
                    .L_CREDIT_TOTAL.Text = T_T3.Text.Trim
                    .L_OUT.Text = T_T4.Text.Trim
                    .L_BAL.Text = T_T5.Text.Trim
                    ' All seven currency labels show the same currency from T_CUR.
                    .L_CUR1.Text = T_CUR.Text.Trim
                    .L_CUR2.Text = T_CUR.Text.Trim
                    .L_CUR3.Text = T_CUR.Text.Trim
                    .L_CUR4.Text = T_CUR.Text.Trim
                    .L_CUR5.Text = T_CUR.Text.Trim
                    .L_CUR6.Text = T_CUR.Text.Trim
                    .L_CUR7.Text = T_CUR.Text.Trim
                    ' The result of the history dialog is not used; it is shown for viewing only.
                    .ShowDialog()
                End With
            End If
        Catch ex As Exception
            ' The exception's message is shown and nothing is rethrown, so changes made before the
            ' failure within a branch remain in place.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Err, ex.Message)
        End Try
    End Sub

End Class
