' Handles the Click events of the customer maintenance form's lookup, message, shipping-address,
' search, billing and history buttons in one shared handler that branches on which button raised
' the event. Lookup buttons open CustomClass.DIALOG with a procedure name, the field's current
' trimmed text and a "TRUE" or "FALSE" string, then copy the chosen row back into the form.
' Message buttons write to dorvolio_mt_msg directly. Shipping buttons only change the in-memory
' DT_SHIP table, and T_ADDR_NAME.Tag holds the id of the row shown, so edit and delete act on
' whichever row list or add last placed there. Any exception in any branch is reported through
' Loading_Message.
Imports CustomClass.CustomModule

Partial Public Class MT_CUS
    Inherits Form

    ''' <summary>
    ''' Each branch compares sender by reference against one button, so exactly one branch runs per
    ''' click, and a button not tested below does nothing.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) _
        Handles B_ID.Click, B_CUS_GRO.Click, B_CUS_ZONE.Click,
        B_TERM.Click, B_METH.Click, B_ACC.Click, B_CUR.Click, B_PRICECODE.Click,
        B_MSG.Click, B_MSG_ADD.Click, B_MSG_EDIT.Click, B_MSG_DEL.Click,
        B_SHIP_LIST.Click, B_SHIP_ADD.Click, B_SHIP_EDIT.Click, B_SHIP_DEL.Click,
        B_SEARCH.Click, B_BILL.Click, B_B4.Click
        ' A single Try covers every branch, so a database or dialog failure anywhere ends the
        ' click with an error message rather than an unhandled exception.
        Try
            If sender Is B_ID Then
                Using DIA As New CustomClass.DIALOG With {
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"}
                    ' B_ID passes "FALSE" as the second dialog parameter, while every other lookup
                    ' below passes "TRUE".
                    DIA.Pro_Param.Add(T_ID.Text.Trim)
                    DIA.Pro_Param.Add("FALSE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        ' The id in the first cell of the chosen row goes through INDEX_NUM for
                        ' table dorvolio_mt_cus, and the result is stored at position 2 of
                        ' ARR_INDEX before B_N's click handler is run in code.
                        ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", Drow.Cells(0).Value)
                        B_N.PerformClick()
                    End If
                End Using
            ElseIf sender Is B_CUS_GRO Then
                Using DIA As New CustomClass.DIALOG With {
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_GRO"}
                    DIA.Pro_Param.Add(T_CUS_GRO.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        T_CUS_GRO.Text = Drow.Cells(0).Value

                        ' The condition array reads as T1.var_type = 'AR-GRO' AND T1.var_groupid =
                        ' the chosen group, and the third argument is left empty. COALESCE turns
                        ' null account ids and names into empty strings, so the assignments below
                        ' get text even when the join finds no account.
                        Dim DT_ARGRO As DataTable = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id",
                                                             "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'",,
                                                             {"T1.var_type", "=", "AR-GRO", "AND",
                                                              "T1.var_groupid", "=", T_CUS_GRO.Text.Trim})
                        ' When no account setting exists for the group, T_ACC and T_ACC_NAME keep
                        ' their previous values. When several rows match, only the first is used.
                        If DT_ARGRO.Rows.Count > 0 Then
                            T_ACC.Text = DT_ARGRO(0)(0) : T_ACC_NAME.Text = DT_ARGRO(0)(1)
                        End If
                    End If
                End Using
            ElseIf sender Is B_CUS_ZONE Then
                Using DIA As New CustomClass.DIALOG With {
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_ZONE"}
                    DIA.Pro_Param.Add(T_CUS_ZONE.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        T_CUS_ZONE.Text = Drow.Cells(0).Value
                    End If
                End Using
            ElseIf sender Is B_TERM Then
                Using DIA As New CustomClass.DIALOG With {
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"}
                    DIA.Pro_Param.Add(T_TERM.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        T_TERM.Text = Drow.Cells(0).Value
                    End If
                End Using
            ElseIf sender Is B_METH Then
                Using DIA As New CustomClass.DIALOG With {
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"}
                    DIA.Pro_Param.Add(T_METH.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        T_METH.Text = Drow.Cells(0).Value
                    End If
                End Using
            ElseIf sender Is B_ACC Then
                Using DIA As New CustomClass.DIALOG With {
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                    DIA.Pro_Param.Add(T_ACC.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        ' Only the name cell goes through NullOK; the id in cell 0 is assigned as
                        ' it comes from the grid.
                        T_ACC.Text = Drow.Cells(0).Value : T_ACC_NAME.Text = NullOK(Drow.Cells(1).Value)
                    End If
                End Using
            ElseIf sender Is B_CUR Then
                Using DIA As New CustomClass.DIALOG With {
                      .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"}
                    DIA.Pro_Param.Add(T_CUR.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        T_CUR.Text = Drow.Cells(0).Value
                    End If
                End Using
            ElseIf sender Is B_PRICECODE Then
                Using DIA As New CustomClass.DIALOG With {
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"}
                    DIA.Pro_Param.Add(T_PRICECODE.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        T_PRICECODE.Text = Drow.Cells(0).Value
                    End If
                End Using
            ElseIf sender Is B_MSG Then
                Using DIA As New CustomClass.DIALOG With {
                       .Text = "New Customer Message",
                       .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_MSG"}
                    DIA.Pro_Param.Add(T_MSG.Text.Trim)
                    DIA.Pro_Param.Add("TRUE")
                    If DIA.ShowDialog = DialogResult.OK Then
                        Dim Drow As DataGridViewRow = DIA.dgv.SelectedRows(0)
                        T_MSG.Text = Drow.Cells(0).Value : T_MSG_DESC.Text = Drow.Cells(1).Value
                        ' The edit and delete buttons act on T_MSG, so they are enabled only once
                        ' a message has been picked or created.
                        EnableCtrl(True, B_MSG_DEL, B_MSG_EDIT)
                    End If
                End Using
            ElseIf sender Is B_MSG_ADD Then
                Using MyMsg As New MT_MSG
                    ' A new message starts with id 0 and an empty description, and its inactive
                    ' checkbox is disabled, so the insert below sets only id and description.
                    MyMsg.K_INC.Enabled = False : MyMsg.Params.Add(0) : MyMsg.Params.Add("")
                    If MyMsg.ShowDialog = DialogResult.OK Then
                        If MyMsg.T_DESC.Text.Trim <> "" Then
                            ' The new id is one above the highest existing int_id, for example 8
                            ' when the largest is 7, and 1 on an empty table because COALESCE
                            ' turns the null MAX into 0.
                            Dim DT_LAST_ID As DataTable = GetTable("dorvolio_mt_msg T1", "COALESCE(MAX(T1.int_id), 0) + 1")
                            T_MSG.Text = DT_LAST_ID(0)(0) : T_MSG_DESC.Text = MyMsg.T_DESC.Text.Trim
                            ' T_MSG and T_MSG_DESC are filled before the insert, so if InsertTable
                            ' throws, the form still shows the new id and text.
                            InsertTable("dorvolio_mt_msg", "int_id", T_MSG.Text.Trim, "var_desc", T_MSG_DESC.Text.Trim)
                            EnableCtrl(True, B_MSG_DEL, B_MSG_EDIT)
                        End If
                    End If
                End Using
            ElseIf sender Is B_MSG_EDIT Then
                Using MyMsg As New MT_MSG With {
                        .Text = "Edit Customer Message"}
                    MyMsg.Params.Add(T_MSG.Text.Trim) : MyMsg.Params.Add(T_MSG_DESC.Text.Trim)
                    If MyMsg.ShowDialog = DialogResult.OK Then
                        If MyMsg.T_DESC.Text.Trim <> "" Then
                            T_MSG_DESC.Text = MyMsg.T_DESC.Text.Trim
                            ' Only the row whose int_id equals T_MSG is updated, and the inactive
                            ' checkbox is stored as 1 or 0.
                            UpdateTable("dorvolio_mt_msg", {"int_id", "=", T_MSG.Text.Trim}, "var_desc", T_MSG_DESC.Text.Trim, "tin_inactive", If(MyMsg.K_INC.Checked, 1, 0))
                        End If
                    End If
                End Using
            ElseIf sender Is B_MSG_DEL Then
                ' The row is deleted from dorvolio_mt_msg only after the user confirms.
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete_Data, "customer message", T_MSG.Text.Trim) Then
                    ' After the delete, the message fields and K_ALE are cleared and edit and
                    ' delete are disabled, so neither button refers to the removed id.
                    DeleteTable("dorvolio_mt_msg", "int_id", "=", T_MSG.Text.Trim)
                    Loading_Message(MSG_TYPE.Info, MSG_KEY.Save_Complete, "customer message", T_MSG.Text.Trim)
                    ClearCtrl({T_MSG, T_MSG_DESC, K_ALE}, True)
                    EnableCtrl(False, B_MSG_DEL, B_MSG_EDIT)
                End If
            ElseIf sender Is B_SHIP_LIST Then
                ' A new list form is built on every click and disposed in the Finally below, so
                ' nothing from an earlier listing is reused.
                F_SHIP_LIST = New Form : MyIcon(F_SHIP_LIST)
                ' MyLoadForm is attached before ShowDialog so that it runs when the list form
                ' loads.
                AddHandler F_SHIP_LIST.Load, AddressOf MyLoadForm
                With F_SHIP_LIST
                    Dim DGV_SHIP As New CustomClass.CustomDataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .IsDisplayRowNumber = True}
                    AddHandler DGV_SHIP.CellDoubleClick, AddressOf MyGridCellDoubleClick
                    AddHandler DGV_SHIP.KeyDown, AddressOf MyGridKeyDown
                    ' The header order must match the value order in Rows.Add below and the cell
                    ' indexes 0 to 3 read when a row is chosen. The last column is shown as a
                    ' checkbox.
                    GridHeader(DGV_SHIP,
                               {"Id", "Address Name", "Address", "Default Shipping Address"},
                               {1, 15, 20, 15},
                               {"Default Shipping Address"},
                               {ColumnType.CheckBoxType})
                    ' The id column stays in the grid so it can be read back into T_ADDR_NAME.Tag,
                    ' but it is hidden from view.
                    DGV_SHIP.Columns(0).Visible = False
                    DGV_SHIP.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    DGV_SHIP.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    ' The address column fills whatever width the other fixed columns leave.
                    DGV_SHIP.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                    ' Row values are copied by column name into the four grid columns.
                    DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(F)
                                                                     DGV_SHIP.Rows.Add(F("var_id"), F("var_name"), F("var_addr"), F("tin_default"))
                                                                 End Sub)
                    ' The current cell is set to cell 1 because cell 0 is invisible, and
                    ' DataGridView refuses an invisible current cell. With no rows, FirstOrDefault
                    ' yields Nothing and no cell is current.
                    DGV_SHIP.CurrentCell = DGV_SHIP.Rows.Cast(Of DataGridViewRow).Where(Function(FILT) FILT.Visible = True).Select(Function(S) S.Cells(1)).FirstOrDefault

                    .Controls.Add(DGV_SHIP)
                    .Size = New Size(600, 500) : .StartPosition = FormStartPosition.CenterScreen
                    .ShowInTaskbar = False : .MaximizeBox = False : .MinimizeBox = False : .FormBorderStyle = FormBorderStyle.FixedSingle
                    ' Nothing in this method sets the list form's DialogResult, so the chosen row
                    ' is read only when ShowDialog returns OK.
                    Try
                        If .ShowDialog = DialogResult.OK Then
                            Dim Drow As DataGridViewRow = DGV_SHIP.SelectedRows(0)
                            T_ADDR_NAME.Tag = Drow.Cells(0).Value : T_ADDR_NAME.Text = Drow.Cells(1).Value
                            ' The row id goes into T_ADDR_NAME.Tag, and later edit and delete look
                            ' the row up in DT_SHIP by that value.
                            T_SHIP.Text = Drow.Cells(2).Value : K_SHIP.Checked = Drow.Cells(3).Value
                            EnableCtrl(True, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                        End If
                    Finally
                        ' Dispose runs whether or not a row was chosen and also when reading the
                        ' selection throws.
                        .Dispose()
                    End Try
                End With
            ElseIf sender Is B_SEARCH Then
                ' The dates are passed with .Date, which drops any time of day. P6 to P11 carry
                ' the checked state of C_LIST items 1 to 6, so item 0 is not passed. Only the
                ' first result table is bound.
                DGV.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_MT_CUS_TRAN",
                                              "P1", T_ID.Text.Trim, "P2", C_STATUS.Text.Trim,
                                              "P3", C_RANGE.Text.Trim,
                                              "P4", D_DF.Value.Date, "P5", D_DT.Value.Date,
                                              "P6", C_LIST.GetItemChecked(1), "P7", C_LIST.GetItemChecked(2),
                                              "P8", C_LIST.GetItemChecked(3), "P9", C_LIST.GetItemChecked(4),
                                              "P10", C_LIST.GetItemChecked(5), "P11", C_LIST.GetItemChecked(6)).Tables(0)

                Dim DGV_SUM As New List(Of String) : Dim DGV_SUM_INDEX As New List(Of Integer)
                DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(F)
                                                                           ' Only Decimal, Single, Long and Integer columns get
                                                                           ' a number format, and their index and format are
                                                                           ' added together so both lists keep the same order.
                                                                           If F.ValueType Is GetType(Decimal) OrElse F.ValueType Is GetType(Single) OrElse F.ValueType Is GetType(Long) OrElse F.ValueType Is GetType(Integer) Then
                                                                               ' The format string is "N" followed by P_DEC_AMT;
                                                                               ' for example, a P_DEC_AMT of 2 gives "N2".
                                                                               DGV_SUM.Add("N" & P_DEC_AMT) : DGV_SUM_INDEX.Add(F.Index)
                                                                           End If
                                                                       End Sub)
                ' These are set after DataSource is assigned, because the columns only exist once
                ' the result is bound. Formats and indexes come from the same loop, so they stay in
                ' step.
                DGV.IsNumberDoubleIndex = DGV_SUM_INDEX.ToArray
                DGV.IsNumberDoubleFormatIndex = DGV_SUM.ToArray : DGV.AutoResizeColumns()
            ElseIf sender Is B_BILL Then
                Using Addr As New MT_SHIP_ADDR With {.Text = "Edit Address Information", .Height = 401}
                    ' The billing edit uses only the address text and its seven lines, so the
                    ' address-name and default-shipping controls are hidden.
                    VisibleCtrl(False, Addr.L_ADDR_NAME, Addr.T_ADDR_NAME, Addr.K_SHIP)
                    ' The local variable Addr hides the form's Addr member, so Me.Addr is needed
                    ' to reach the form's seven address-line controls. Index 0 maps to T_ADDR_1,
                    ' through index 6 to T_ADDR_7.
                    Addr.T_ADDR.Text = T_ADDR.Text.Trim : Addr.T_ADDR_1.Text = Me.Addr(0).Text.Trim
                    Addr.T_ADDR_2.Text = Me.Addr(1).Text.Trim : Addr.T_ADDR_3.Text = Me.Addr(2).Text.Trim
                    Addr.T_ADDR_4.Text = Me.Addr(3).Text.Trim : Addr.T_ADDR_5.Text = Me.Addr(4).Text.Trim
                    Addr.T_ADDR_6.Text = Me.Addr(5).Text.Trim : Addr.T_ADDR_7.Text = Me.Addr(6).Text.Trim
                    If Addr.ShowDialog = DialogResult.OK Then
                        ' The form's fields are replaced only on OK; on cancel they keep their
                        ' earlier values.
                        T_ADDR.Text = Addr.T_ADDR.Text.Trim : Me.Addr(0).Text = Addr.T_ADDR_1.Text.Trim
                        Me.Addr(1).Text = Addr.T_ADDR_2.Text.Trim : Me.Addr(2).Text = Addr.T_ADDR_3.Text.Trim
                        Me.Addr(3).Text = Addr.T_ADDR_4.Text.Trim : Me.Addr(4).Text = Addr.T_ADDR_5.Text.Trim
                        Me.Addr(5).Text = Addr.T_ADDR_6.Text.Trim : Me.Addr(6).Text = Addr.T_ADDR_7.Text.Trim
                    End If
                End Using
            ElseIf sender Is B_SHIP_ADD Then
                Using ADDR As New MT_SHIP_ADDR()
                    ' The dialog is given the same DT_SHIP table object.
                    ADDR.Text = "Add Shipping Address Information" : ADDR.DT_SHIP = DT_SHIP : ADDR.AddedMode = True
                    ' If any address is already marked default, the new address starts unmarked.
                    If Not IsNothing(DT_SHIP.Rows.Cast(Of DataRow).Where(Function(FILT) FILT("tin_default")).FirstOrDefault) Then
                        ADDR.K_SHIP.Checked = False
                    End If

                    If ADDR.ShowDialog = DialogResult.OK Then
                        If ADDR.K_SHIP.Checked Then
                            ' All defaults are cleared before the row is added, so the new row
                            ' ends up as the only one marked default.
                            DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(F) F("tin_default") = False)
                        End If
                        ' The new id starts at the row count plus one and is raised past any id
                        ' already in use. It is stored in T_ADDR_NAME.Tag and later used to find
                        ' this row again.
                        Dim ID As Integer = DT_SHIP.Rows.Count + 1
                        ' The filter compares var_id as text. With two rows whose ids are 1 and 3,
                        ' ID starts at 3, is found in use, and becomes 4, which is free.
                        Do While DT_SHIP.Select("var_id = '" & ID & "'").Length > 0
                            ID += 1
                        Loop
                        ' Values are added by position: id, name, address, the seven address
                        ' lines, then the default flag. This order must match DT_SHIP's column
                        ' order.
                        DT_SHIP.Rows.Add(ID, ADDR.T_ADDR_NAME.Text.Trim, ADDR.T_ADDR.Text.Trim, ADDR.T_ADDR_1.Text.Trim, ADDR.T_ADDR_2.Text.Trim,
                                         ADDR.T_ADDR_3.Text.Trim, ADDR.T_ADDR_4.Text.Trim, ADDR.T_ADDR_5.Text.Trim, ADDR.T_ADDR_6.Text.Trim, ADDR.T_ADDR_7.Text.Trim,
                                         ADDR.K_SHIP.Checked)

                        ' The new id is put into the Tag, so the next edit or delete targets this
                        ' row.
                        T_ADDR_NAME.Tag = ID : T_ADDR_NAME.Text = ADDR.T_ADDR_NAME.Text.Trim
                        T_SHIP.Text = ADDR.T_ADDR.Text.Trim : K_SHIP.Checked = ADDR.K_SHIP.Checked
                        EnableCtrl(True, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                    End If
                End Using
            ElseIf sender Is B_SHIP_EDIT Then
                Using ADDR As New MT_SHIP_ADDR
                    ' The row whose var_id matches the Tag is edited in place, so the next
                    ' B_SHIP_LIST click, which rebuilds its grid from DT_SHIP, shows the changes.
                    Dim F_DEL As DataRow = DT_SHIP.Select("var_id = '" & T_ADDR_NAME.Tag & "'")(0)
                    With ADDR : .Text = "Edit Shipping Address Information" : .DT_SHIP = DT_SHIP
                        .T_ADDR_NAME.Text = F_DEL("var_name") : .T_ADDR.Text = F_DEL("var_addr")
                        .T_ADDR_1.Text = F_DEL("var_addr1") : .T_ADDR_2.Text = F_DEL("var_addr2")
                        .T_ADDR_3.Text = F_DEL("var_addr3") : .T_ADDR_4.Text = F_DEL("var_addr4")
                        .T_ADDR_5.Text = F_DEL("var_addr5") : .T_ADDR_6.Text = F_DEL("var_addr6")
                        .T_ADDR_7.Text = F_DEL("var_addr7") : .K_SHIP.Checked = F_DEL("tin_default")
                        If .ShowDialog = DialogResult.OK Then
                            If .K_SHIP.Checked Then
                                ' The clear loop also resets this row's default flag, and the
                                ' assignment after it sets that flag again from the checkbox, so
                                ' this step must come first.
                                DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(F) F("tin_default") = False)
                            End If
                            ' The row's fields are overwritten only on OK; a cancelled edit leaves
                            ' DT_SHIP unchanged.
                            F_DEL("var_name") = .T_ADDR_NAME.Text.Trim : F_DEL("var_addr") = .T_ADDR.Text.Trim
                            F_DEL("var_addr1") = .T_ADDR_1.Text.Trim : F_DEL("var_addr2") = .T_ADDR_2.Text.Trim
                            F_DEL("var_addr3") = .T_ADDR_3.Text.Trim : F_DEL("var_addr4") = .T_ADDR_4.Text.Trim
                            F_DEL("var_addr5") = .T_ADDR_5.Text.Trim : F_DEL("var_addr6") = .T_ADDR_6.Text.Trim
                            F_DEL("var_addr7") = .T_ADDR_7.Text.Trim : F_DEL("tin_default") = .K_SHIP.Checked

                            T_ADDR_NAME.Text = .T_ADDR_NAME.Text.Trim
                            T_SHIP.Text = .T_ADDR.Text.Trim : K_SHIP.Checked = .K_SHIP.Checked
                        End If
                    End With
                End Using
            ElseIf sender Is B_SHIP_DEL Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete_Data, "shipping address", T_ADDR_NAME.Text.Trim) Then
                    ' The row is matched on var_id equal to the Tag. If no row matches, nothing is
                    ' removed and the fields stay as they are.
                    Dim DT_DEL As DataRow = DT_SHIP.Rows.Cast(Of DataRow).Where(Function(FILT) FILT("var_id") = T_ADDR_NAME.Tag).FirstOrDefault
                    If Not IsNothing(DT_DEL) Then
                        DT_SHIP.Rows.Remove(DT_DEL)
                        ' Clearing the Tag and fields and disabling edit, delete and default keeps
                        ' those controls from pointing at the removed row.
                        T_ADDR_NAME.Tag = "" : T_ADDR_NAME.Text = "" : T_SHIP.Text = "" : K_SHIP.Checked = False
                        EnableCtrl(False, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
                    End If
                End If
            ElseIf sender Is B_B4 Then
                Using MyIN_HIS As New MT_IN_HIS
                    ' The history form receives three parameters in this order: customer id,
                    ' P_DEC_AMT, and the string "MT-CUS".
                    MyIN_HIS.Params.Add(T_ID.Text.Trim) : MyIN_HIS.Params.Add(P_DEC_AMT) : MyIN_HIS.Params.Add("MT-CUS")
                    ' The customer label shows the id alone, or the id followed by " - " and the
                    ' English name when one is entered.
                    With MyIN_HIS : .L_CUS_ID.Text = "Customer" : .L_CUS.Text = T_ID.Text.Trim & If(T_NAME_EN.Text.Trim <> "", " - " & T_NAME_EN.Text.Trim, "")
                        .L_TERM.Text = T_TERM.Text.Trim : .L_METH.Text = T_METH.Text.Trim : .L_CREDIT.Text = T_T1.Text.Trim
                        .L_CREDIT_TEM.Text = T_T2.Text.Trim : .L_CREDIT_TOTAL.Text = T_T3.Text.Trim : .L_OUT.Text = T_T4.Text.Trim : .L_BAL.Text = T_T5.Text.Trim
                        ' All seven currency labels show the same customer currency.
                        .L_CUR1.Text = T_CUR.Text.Trim : .L_CUR2.Text = T_CUR.Text.Trim : .L_CUR3.Text = T_CUR.Text.Trim : .L_CUR4.Text = T_CUR.Text.Trim : .L_CUR5.Text = T_CUR.Text.Trim
                        .L_CUR6.Text = T_CUR.Text.Trim : .L_CUR7.Text = T_CUR.Text.Trim
                        .ShowDialog()
                    End With
                End Using
            End If
        Catch ex As Exception
            ' The handler ends here after showing the error. Changes made earlier in the failing
            ' branch, such as text already copied into fields, are kept.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Others, ex.Message)
        End Try
    End Sub
End Class
