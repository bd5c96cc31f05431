''' <summary>
''' Manages users, roles and templates as three grids on one tab control, each paired with list
''' boxes that show its links. The constructor sets up the grid columns and fills all three grids
''' from one stored-procedure call. Whenever a cell is entered, MyRefresh runs a linked-row query
''' for that grid's current row. M_SAVE_Click handles every menu button and uses the selected tab to
''' decide which grid and which dialog to act on. After each successful add, edit or delete it calls
''' MyRefresh(3) so that every list box matches the new selection.
''' </summary>
Public Class FL_USER_LIST

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        DGV1.ColumnHeader({"User ID", "User Name", "Password", "Inactive"}, {10, 15, 10, 6}, {"Inactive"}, {CustomClass.CustomModule.ColumnType.CheckBox})
        ' Roles and templates share one five-column layout. Column 0 holds the id, and column 4
        ' holds the Default flag that later blocks deletion. Rows are added positionally, so the
        ' order of the data source must match these headers.
        DGV2.ColumnHeader({"Role ID", "Role Name", "Description", "Inactive", "Default"}, {10, 15, 15, 6, 6}, {"Inactive", "Default"}, {CustomClass.CustomModule.ColumnType.CheckBox, CustomClass.CustomModule.ColumnType.CheckBox})
        DGV3.ColumnHeader({"Template ID", "Template Name", "Description", "Inactive", "Default"}, {10, 15, 15, 6, 6}, {"Inactive", "Default"}, {CustomClass.CustomModule.ColumnType.CheckBox, CustomClass.CustomModule.ColumnType.CheckBox})

        ' Only the name column fills the spare width. The fixed widths passed above size the other
        ' columns.
        DGV1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The password stays in the row so the edit and copy dialogs can be prefilled from column
        ' 2, but it is never shown in the grid.
        DGV1.Columns("Password").Visible = False

        DGV2.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV2.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The numeric id in column 0 is still read by MyRefresh, the edit dialog and the delete
        ' procedure, so it is hidden rather than removed.
        DGV2.Columns(0).Visible = False

        DGV3.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV3.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV3.Columns(0).Visible = False

        ' The procedure is expected to return three tables in a fixed order: users, roles, then
        ' templates. Tables(0) to Tables(2) are read by position with no check on their count.
        Dim _dts As DataSet = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_LIST")

        With _dts
            Dim _DORVOLIOSecurity As New CustomClass.DORVOLIOSecurity
            .Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                  ' Only the third user column passes through MyDec
                                                                  ' before it is stored. The id, name and inactive
                                                                  ' flag are copied as they are.
                                                                  DGV1.Rows.Add(r(0), r(1), _DORVOLIOSecurity.MyDec(r(2)), r(3))
                                                              End Sub)
            ' ItemArray is added whole, so each role row must have exactly the grid's five values
            ' in column order. The same holds for templates below.
            .Tables(1).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                  DGV2.Rows.Add(r.ItemArray)
                                                              End Sub)
            .Tables(2).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                  DGV3.Rows.Add(r.ItemArray)
                                                              End Sub)
        End With

        ' This finds the row whose user id matches the signed-in UID, ignoring case. For example,
        ' UID "admin" matches a row holding "ADMIN". FirstOrDefault yields Nothing when no row
        ' matches.
        Dim _Cell As DataGridViewCell = DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) UCase(r.Cells(0).Value) = UCase(CustomClass.CustomModule.UID)).Select(Function(r) r.Cells(0)).FirstOrDefault
        ' Moving the current cell to the signed-in user's row makes that row the starting
        ' selection. When no match is found, the grid keeps its default current cell.
        If Not IsNothing(_Cell) Then DGV1.CurrentCell = _Cell

    End Sub

    ''' <summary>
    ''' P1 selects which list boxes to reload: 0 for the user links, 1 for role members, 2 for
    ''' template users, and 3 for all of them. Any other value changes nothing. Each block first
    ''' clears its list box, so with no current cell the box is left empty.
    ''' </summary>
    Public Sub MyRefresh(ByVal P1 As Integer)

        Select Case P1
            Case 0
                ' For the current user, this fills LB1_1 with role names and LB1_2 with template
                ' names, read from the link tables and sorted by name.
                LB1_1.Items.Clear()
                If Not IsNothing(DGV1.CurrentCell) Then
                    ' The LEFT JOIN keeps link rows whose role no longer exists, and COALESCE
                    ' turns their missing name into an empty string. This way the list box gets a
                    ' blank entry instead of a null.
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_role T1 LEFT JOIN dorvolio_sys_role T2 ON T1.int_id = T2.int_id",
                        "COALESCE(T2.var_name, '') AS `var_name`", "T2.var_name", {"T1.var_id", "=", CustomClass.CustomModule.NullOK(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB1_1.Items.Add(r(0))
                                                               End Sub)
                End If
                LB1_2.Items.Clear()
                If Not IsNothing(DGV1.CurrentCell) Then
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_pro_pri_link T1 LEFT JOIN dorvolio_sys_pro_pri T2 ON T1.int_id = T2.int_id",
                        "COALESCE(T2.var_name, '') AS `var_name`", "T2.var_name", {"T1.var_id", "=", CustomClass.CustomModule.NullOK(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB1_2.Items.Add(r(0))
                                                               End Sub)
                End If
            ' For the current role, this lists the user ids that hold it. The hidden id in column
            ' 0 is the filter value.
            Case 1
                LB2.Items.Clear()
                If Not IsNothing(DGV2.CurrentCell) Then
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_role T1", "T1.var_id", "T1.var_id", {"T1.int_id", "=", CustomClass.CustomModule.NullOK(DGV2.Rows(DGV2.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB2.Items.Add(r(0))
                                                               End Sub)
                End If
            ' For the current template, this lists the user ids linked to it through
            ' dorvolio_user_pro_pri_link, again filtered by the hidden id column.
            Case 2
                LB3.Items.Clear()
                If Not IsNothing(DGV3.CurrentCell) Then
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_pro_pri_link T1", "T1.var_id", "T1.var_id", {"T1.int_id", "=", CustomClass.CustomModule.NullOK(DGV3.Rows(DGV3.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB3.Items.Add(r(0))
                                                               End Sub)
                End If
            ' Case 3 repeats the queries of cases 0, 1 and 2 in order. A change on one tab
            ' therefore also refreshes the link lists of the other two grids.
            Case 3
                LB1_1.Items.Clear()
                If Not IsNothing(DGV1.CurrentCell) Then
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_role T1 LEFT JOIN dorvolio_sys_role T2 ON T1.int_id = T2.int_id",
                        "COALESCE(T2.var_name, '') AS `var_name`", "T2.var_name", {"T1.var_id", "=", CustomClass.CustomModule.NullOK(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB1_1.Items.Add(r(0))
                                                               End Sub)
                End If
                LB1_2.Items.Clear()
                If Not IsNothing(DGV1.CurrentCell) Then
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_pro_pri_link T1 LEFT JOIN dorvolio_sys_pro_pri T2 ON T1.int_id = T2.int_id",
                        "COALESCE(T2.var_name, '') AS `var_name`", "T2.var_name", {"T1.var_id", "=", CustomClass.CustomModule.NullOK(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB1_2.Items.Add(r(0))
                                                               End Sub)
                End If
                LB2.Items.Clear()
                If Not IsNothing(DGV2.CurrentCell) Then
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_role T1", "T1.var_id", "T1.var_id", {"T1.int_id", "=", CustomClass.CustomModule.NullOK(DGV2.Rows(DGV2.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB2.Items.Add(r(0))
                                                               End Sub)
                End If
                LB3.Items.Clear()
                If Not IsNothing(DGV3.CurrentCell) Then
                    Dim _DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_pro_pri_link T1", "T1.var_id", "T1.var_id", {"T1.int_id", "=", CustomClass.CustomModule.NullOK(DGV3.Rows(DGV3.CurrentCell.RowIndex).Cells(0).Value)}, Nothing, Nothing)
                    _DT.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                   LB3.Items.Add(r(0))
                                                               End Sub)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Pressing Delete in any grid goes through the menu button, so the same permission check and
    ''' confirmation apply. The selected tab, not the grid that raised the key, decides what gets
    ''' deleted.
    ''' </summary>
    Public Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV1.KeyDown, DGV2.KeyDown, DGV3.KeyDown

        Select Case e.KeyCode
            Case Keys.Delete
                M_DELETE.PerformClick()
        End Select

    End Sub

    ''' <summary>
    ''' One handler serves every menu button. The sender chooses the action and TC.SelectedIndex
    ''' chooses the target: 0 for users, 1 for roles, anything else for templates. Any sender that
    ''' matches no branch, such as M_CLOSE, closes the form.
    ''' </summary>
    Public Sub M_SAVE_Click(sender As Object, e As EventArgs) Handles _
        M_EDIT.Click, M_CLOSE.Click, M_NEW.Click, M_DELETE.Click, M_PRO.Click, M_DUP.Click

        Select Case TC.SelectedIndex
            Case 0
                If sender Is M_NEW Then
                    ' A True result from MyPermission stops the action. DialogResult is set to
                    ' None before leaving, and the same pattern guards every add, edit, copy and
                    ' delete below.
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    Dim _DORVOLIOSecurity As New CustomClass.DORVOLIOSecurity

                    ' Two sources are used for the user limit. When Cloud is false, it comes from
                    ' the dorvolio_user_limit table; otherwise it comes from LimitUser.
                    If Not CBool(CustomClass.CustomModule.Cloud) Then
                        Dim _DT1 As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user_limit", "user_limit", Nothing, Nothing, Nothing, Nothing)
                        Dim _DT2 As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user", "COUNT(*) as `count`", Nothing, Nothing, Nothing, Nothing)

                        ' With no row in dorvolio_user_limit, no limit is applied. A stored value
                        ' equal to the fixed marker string also skips the check.
                        If (_DT1.Rows.Count > 0) Then
                            If (_DT1(0)(0).ToString <> "<USER_LIMIT_BYPASS_KEY>") Then
                                ' The decoded limit text has the decoded ServerMac text removed,
                                ' and what remains must convert to an integer. Any other leftover
                                ' characters make CInt throw.
                                Dim _Limit As Integer = CInt(_DORVOLIOSecurity.MyDec(_DT1(0)(0).ToString).Replace(_DORVOLIOSecurity.MyDec(CustomClass.CustomModule.ServerMac), ""))
                                ' The check counts saved users in the database, not grid rows. For
                                ' example, with a limit of 5, four existing users allow a fifth
                                ' (4+1=5), while five existing users are refused (5+1=6>5).
                                If CInt(_DT2(0)(0)) + 1 > _Limit Then
                                    MsgBox("The User has been limited by " & _Limit & " users! Please contact to Mimetix Support.")
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        Dim _Limit As Integer = CInt(_DORVOLIOSecurity.MyDec(CustomClass.CustomModule.LimitUser))
                        Dim _DT2 As DataTable = CustomClass.CustomModule.GetTable("dorvolio_user", "COUNT(*) as `count`", Nothing, Nothing, Nothing, Nothing)
                        If CInt(_DT2(0)(0)) + 1 > _Limit Then
                            MsgBox("The User has been limited by " & _Limit & " users! Please contact to Mimetix Support.")
                            Exit Sub
                        End If
                    End If

                    ' The add dialog starts in ADD mode with the id box enabled. The new row is
                    ' built from the dialog's fields only if it closes with OK.
                    Dim _FL_USER As New FL_USER

                    With _FL_USER
                        .Text = "New User"
                        .Action = FL_USER.Mode.ADD
                        .T_ID.Enabled = True
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The value taken from T_PWD goes into the hidden password column
                            ' exactly as typed, after trimming.
                            DGV1.Rows.Add(.T_ID.Text.Trim, .T_NAME.Text.Trim, .T_PWD.Text.Trim, .K_INA.Checked)
                            ' The new row is made current before sorting, and then MyRefresh(3)
                            ' reloads every list box for the current selections.
                            DGV1.CurrentCell = DGV1.Rows(DGV1.RowCount - 1).Cells(0)
                            DGV1.Sort(DGV1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                            MyRefresh(3)
                        End If
                    End With
                ElseIf sender Is M_EDIT Then

                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Edit, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    ' SelectedRows only confirms that something is selected. The row actually
                    ' edited is the one holding the current cell.
                    If DGV1.SelectedRows.Count > 0 Then
                        Dim _ROW As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                        Dim _FL_USER As New FL_USER
                        With _FL_USER
                            .Text = "Edit User"
                            .Action = FL_USER.Mode.EDIT
                            ' The user id cannot be changed while editing, even though its text is
                            ' written back to column 0 after OK.
                            .T_ID.Enabled = False
                            ' For the ADMIN user, compared ignoring case, the dialog opens with
                            ' GB1 and GB3 disabled.
                            If (UCase(_ROW.Cells(0).Value)) = "ADMIN" Then
                                .GB1.Enabled = False
                                .GB3.Enabled = False
                            End If
                            .T_ID.Text = _ROW.Cells(0).Value
                            .T_NAME.Text = _ROW.Cells(1).Value
                            .T_PWD.Text = _ROW.Cells(2).Value
                            .T_PWD_CON.Text = _ROW.Cells(2).Value
                            .K_INA.Checked = CustomClass.CustomModule.ToBoolean(_ROW.Cells(3).Value)
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' On OK, the row's cells are overwritten in place, so the grid
                                ' stays in its current sort order.
                                _ROW.Cells(0).Value = .T_ID.Text.Trim
                                _ROW.Cells(1).Value = .T_NAME.Text.Trim
                                _ROW.Cells(2).Value = .T_PWD.Text.Trim
                                _ROW.Cells(3).Value = .K_INA.Checked
                                MyRefresh(3)
                            End If
                        End With
                    End If
                ElseIf sender Is M_DUP Then

                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    ' Copying starts from the current row. ADMIN, compared ignoring case, cannot
                    ' be used as a source.
                    If DGV1.SelectedRows.Count > 0 Then
                        Dim _ROW As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                        If (UCase(_ROW.Cells(0).Value)) = "ADMIN" Then
                            MsgBox("The user you have chosen to duplicate is the DORVOLIO " & _
                                   "Administrator. You cannot duplicate the Administrator " & _
                                   "from a DORVOLIO database.", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                            Exit Sub
                        End If

                        Dim _FL_USER As New FL_USER

                        With _FL_USER
                            .Text = "Copy User"
                            .Action = FL_USER.Mode.DUP
                            .T_ID.Enabled = True
                            .T_ID.Text = _ROW.Cells(0).Value
                            .T_NAME.Text = _ROW.Cells(1).Value
                            .T_PWD.Text = _ROW.Cells(2).Value
                            .T_PWD_CON.Text = _ROW.Cells(2).Value
                            .K_INA.Checked = CustomClass.CustomModule.ToBoolean(_ROW.Cells(3).Value)
                            ' The source user id is kept in T_ID.Tag, while T_ID stays editable so
                            ' the copy can be given a new id.
                            .T_ID.Tag = _ROW.Cells(0).Value
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' A copied user is added to the grid as a new row, and the source
                                ' row is left untouched.
                                DGV1.Rows.Add(.T_ID.Text.Trim, .T_NAME.Text.Trim, .T_PWD.Text.Trim, .K_INA.Checked)
                                DGV1.CurrentCell = DGV1.Rows(DGV1.RowCount - 1).Cells(0)
                                DGV1.Sort(DGV1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                                MyRefresh(3)
                            End If
                        End With
                    End If
                ElseIf sender Is M_DELETE Then
                    ' The user is deleted from the first selected row. ADMIN is refused before any
                    ' confirmation is asked.
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Delete, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    If DGV1.SelectedRows.Count > 0 Then
                        Dim _ROW As DataGridViewRow = DGV1.SelectedRows(0)
                        If (UCase(_ROW.Cells(0).Value)) = "ADMIN" Then
                            MsgBox("The user you have chosen to delete is the DORVOLIO " & _
                                   "Administrator. You cannot delete the Administrator " & _
                                   "from a DORVOLIO database.", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                            Exit Sub
                        End If

                        ' Loading_Message returning True is the confirmation. The database delete,
                        ' the log entry, the completion message and the grid removal happen only
                        ' after it.
                        If CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Delete, CustomClass.CustomModule.MSG_KEY.Object_Name, "user", _ROW.Cells(0).Value) Then
                            ' The database delete runs before the row leaves the grid. If the call
                            ' throws, the grid row stays in place.
                            CustomClass.CustomModule.ExecuteProcedue("DORVOLIO_PRO_EXC_FL_USER_DEL", "P1", "USER", "P2", _ROW.Cells(0).Value)
                            CustomClass.CustomModule.MyLog(CustomClass.CustomModule.ModuleType.FL_USER, CustomClass.CustomModule.ActionType.Delete, _ROW.Cells(0).Value)
                            CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Saving_Completed, CustomClass.CustomModule.MSG_KEY.Saved_Message, "user", _ROW.Cells(0).Value)
                            DGV1.Rows.Remove(_ROW)
                            MyRefresh(3)
                        End If
                    End If
                ElseIf sender Is M_PRO Then
                    If DGV1.SelectedRows.Count > 0 Then
                        With New FL_USER_PRO
                            .Params.Add(DGV1.SelectedRows(0).Cells(0).Value)
                            .ShowDialog()
                        End With
                    End If
                Else
                    Me.Close()
                End If
            Case 1
                If sender Is M_NEW Then
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    ' New roles start with T_NAME.Tag set to 0. After OK, the grid reads its id
                    ' from that Tag, so the dialog must leave the saved role's id there.
                    Dim _FL_USER_PER As New FL_USER_PER

                    With _FL_USER_PER
                        .Action = FL_USER_PER.Mode.ADD
                        .Text = "Add Role"
                        .T_NAME.Tag = 0
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            DGV2.Rows.Add(.T_NAME.Tag, .T_NAME.Text.Trim, .T_DESC.Text.Trim, .K_INA.Checked)
                            ' Roles are kept sorted by name in column 1, because the id column is
                            ' hidden.
                            DGV2.CurrentCell = DGV2.Rows(DGV2.RowCount - 1).Cells(1)
                            DGV2.Sort(DGV2.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
                            MyRefresh(3)
                        End If
                    End With
                ElseIf sender Is M_EDIT Then

                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Edit, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    If DGV2.SelectedRows.Count > 0 Then
                        ' Role edits use the first selected row, not the current-cell row used for
                        ' users.
                        Dim _ROW As DataGridViewRow = DGV2.SelectedRows(0)
                        Dim _FL_USER_PER As New FL_USER_PER

                        With _FL_USER_PER
                            .Action = FL_USER_PER.Mode.EDIT
                            .Text = "Edit Role"
                            ' The role id goes into the dialog through T_NAME.Tag and is read back
                            ' from it after OK.
                            .T_NAME.Tag = _ROW.Cells(0).Value
                            .T_NAME.Text = _ROW.Cells(1).Value
                            .T_DESC.Text = _ROW.Cells(2).Value
                            .K_INA.Checked = CustomClass.CustomModule.ToBoolean(_ROW.Cells(3).Value)
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                _ROW.Cells(0).Value = .T_NAME.Tag
                                _ROW.Cells(1).Value = .T_NAME.Text.Trim
                                _ROW.Cells(2).Value = .T_DESC.Text.Trim
                                _ROW.Cells(3).Value = .K_INA.Checked
                                MyRefresh(3)
                            End If
                        End With
                    End If
                ElseIf sender Is M_DUP Then

                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    If DGV2.SelectedRows.Count > 0 Then
                        Dim _ROW As DataGridViewRow = DGV2.SelectedRows(0)
                        Dim _FL_USER_PER As New FL_USER_PER

                        With _FL_USER_PER
                            .Action = FL_USER_PER.Mode.DUP
                            .Text = "Copy Role"
                            ' A copy passes the source role's id in T_NAME.Tag. After OK, that Tag
                            ' becomes the new row's id, so the dialog must replace it for the
                            ' copy.
                            .T_NAME.Tag = _ROW.Cells(0).Value
                            .T_NAME.Text = _ROW.Cells(1).Value
                            .T_DESC.Text = _ROW.Cells(2).Value
                            .K_INA.Checked = CustomClass.CustomModule.ToBoolean(_ROW.Cells(3).Value)
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                DGV2.Rows.Add(.T_NAME.Tag, .T_NAME.Text.Trim, .T_DESC.Text.Trim, .K_INA.Checked)
                                DGV2.CurrentCell = DGV2.Rows(DGV2.RowCount - 1).Cells(1)
                                DGV2.Sort(DGV2.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
                                MyRefresh(3)
                            End If
                        End With
                    End If
                ElseIf sender Is M_DELETE Then
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Delete, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    If DGV2.SelectedRows.Count > 0 Then
                        Dim _ROW As DataGridViewRow = DGV2.SelectedRows(0)
                        ' A role whose Default flag in column 4 is set cannot be deleted.
                        If CustomClass.CustomModule.ToBoolean(_ROW.Cells(4).Value) Then
                            MsgBox("The role you have chosen to delete is the DORVOLIO " & _
                                   "system role. You cannot delete " & _
                                   "the DORVOLIO system role from a DORVOLIO database.", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                            Exit Sub
                        End If
                        If CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Delete, CustomClass.CustomModule.MSG_KEY.Object_Name, "role", _ROW.Cells(1).Value) Then
                            ' The procedure receives the role's numeric id. The log and messages
                            ' use its name from column 1 instead.
                            CustomClass.CustomModule.ExecuteProcedue("DORVOLIO_PRO_EXC_FL_USER_DEL", "P1", "ROLE", "P2", _ROW.Cells(0).Value)
                            CustomClass.CustomModule.MyLog(CustomClass.CustomModule.ModuleType.FL_USER_ROLE, CustomClass.CustomModule.ActionType.Delete, _ROW.Cells(1).Value)
                            CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Saving_Completed, CustomClass.CustomModule.MSG_KEY.Saved_Message, "role", _ROW.Cells(1).Value)
                            DGV2.Rows.Remove(_ROW)
                            MyRefresh(3)
                        End If
                    End If
                Else
                    Me.Close()
                End If
            Case Else
                If sender Is M_NEW Then
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    ' Templates follow the role pattern but use FL_USER_PRO_PRI_1. Tag 0 marks a
                    ' template that has not been saved yet.
                    Dim _FL_USER_PER As New FL_USER_PRO_PRI_1

                    With _FL_USER_PER
                        .Action = FL_USER_PRO_PRI_1.Mode.ADD
                        .Text = "Add Template"
                        .T_NAME.Tag = 0
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            DGV3.Rows.Add(.T_NAME.Tag, .T_NAME.Text.Trim, .T_DESC.Text.Trim, .K_INA.Checked)
                            DGV3.CurrentCell = DGV3.Rows(DGV3.RowCount - 1).Cells(1)
                            DGV3.Sort(DGV3.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
                            MyRefresh(3)
                        Else
                            ' Cancelling the add dialog deletes any dorvolio_user_pro_pri rows
                            ' with int_id 0. That is the same id a new template starts with.
                            CustomClass.CustomModule.DeleteTable("dorvolio_user_pro_pri", {"int_id", "=", 0})
                        End If
                    End With
                ElseIf sender Is M_EDIT Then

                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Edit, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    If DGV3.SelectedRows.Count > 0 Then
                        ' Template edits use the first selected row and write the dialog's values
                        ' back to the same row.
                        Dim _ROW As DataGridViewRow = DGV3.SelectedRows(0)
                        Dim _FL_USER_PER As New FL_USER_PRO_PRI_1

                        With _FL_USER_PER
                            .Action = FL_USER_PRO_PRI_1.Mode.EDIT
                            .Text = "Edit Template"
                            .T_NAME.Tag = _ROW.Cells(0).Value
                            .T_NAME.Text = _ROW.Cells(1).Value
                            .T_DESC.Text = _ROW.Cells(2).Value
                            .K_INA.Checked = CustomClass.CustomModule.ToBoolean(_ROW.Cells(3).Value)
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                _ROW.Cells(0).Value = .T_NAME.Tag
                                _ROW.Cells(1).Value = .T_NAME.Text.Trim
                                _ROW.Cells(2).Value = .T_DESC.Text.Trim
                                _ROW.Cells(3).Value = .K_INA.Checked
                                MyRefresh(3)
                            End If
                        End With
                    End If
                ElseIf sender Is M_DUP Then

                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    If DGV3.SelectedRows.Count > 0 Then
                        ' As with roles, the source template's id is passed in T_NAME.Tag. After
                        ' OK, the Tag is read back as the copy's id.
                        Dim _ROW As DataGridViewRow = DGV3.SelectedRows(0)
                        Dim _FL_USER_PER As New FL_USER_PRO_PRI_1

                        With _FL_USER_PER
                            .Action = FL_USER_PRO_PRI_1.Mode.DUP
                            .Text = "Copy Template"
                            .T_NAME.Tag = _ROW.Cells(0).Value
                            .T_NAME.Text = _ROW.Cells(1).Value
                            .T_DESC.Text = _ROW.Cells(2).Value
                            .K_INA.Checked = CustomClass.CustomModule.ToBoolean(_ROW.Cells(3).Value)
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                DGV3.Rows.Add(.T_NAME.Tag, .T_NAME.Text.Trim, .T_DESC.Text.Trim, .K_INA.Checked)
                                DGV3.CurrentCell = DGV3.Rows(DGV3.RowCount - 1).Cells(1)
                                DGV3.Sort(DGV3.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
                                MyRefresh(3)
                            End If
                        End With
                    End If
                ElseIf sender Is M_DELETE Then
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.FL_USER_LIST, CustomClass.CustomModule.Permission.Delete, UCase(Me.Name)) = True Then
                        DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If

                    If DGV3.SelectedRows.Count > 0 Then
                        Dim _ROW As DataGridViewRow = DGV3.SelectedRows(0)
                        ' A template whose Default flag in column 4 is set cannot be deleted.
                        If CustomClass.CustomModule.ToBoolean(_ROW.Cells(4).Value) Then
                            MsgBox("The printing template you have chosen to delete is the DORVOLIO " & _
                                   "system printing template. You cannot delete " & _
                                   "the DORVOLIO system printing template from a DORVOLIO database.", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                            Exit Sub
                        End If
                        If CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Delete, CustomClass.CustomModule.MSG_KEY.Object_Name, "role", _ROW.Cells(1).Value) Then
                            ' The same delete procedure serves all three tabs. Its P1 value,
                            ' "TEMPLATE" here, selects what kind of id P2 holds.
                            CustomClass.CustomModule.ExecuteProcedue("DORVOLIO_PRO_EXC_FL_USER_DEL", "P1", "TEMPLATE", "P2", _ROW.Cells(0).Value)
                            ' The log records the template's name from column 1, not its hidden
                            ' id.
                            CustomClass.CustomModule.MyLog(CustomClass.CustomModule.ModuleType.FL_USER_ROLE_PRINTING_TEMPLATE, CustomClass.CustomModule.ActionType.Delete, _ROW.Cells(1).Value)
                            CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Saving_Completed, CustomClass.CustomModule.MSG_KEY.Saved_Message, "role", _ROW.Cells(1).Value)
                            DGV3.Rows.Remove(_ROW)
                            MyRefresh(3)
                        End If
                    End If
                Else
                    Me.Close()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The form is pinned to the top of the screen. Its Tag can lock it to a single tab.
    ''' </summary>
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        CustomClass.CustomModule.MyIcon(Me)
        Me.Top = 0

        ' Each known Tag selects one tab and shrinks the tab headers to a flat strip one pixel
        ' high, so the user cannot switch tabs. Any other Tag leaves the tabs as designed.
        If Me.Tag = "FL_USER_LIST_USER" Then
            TC.SelectedIndex = 0
            TC.Appearance = TabAppearance.FlatButtons
            TC.ItemSize = New Size(0, 1)
            TC.SizeMode = TabSizeMode.Fixed
        ElseIf Me.Tag = "FL_USER_LIST_ROLE" Then
            TC.SelectedIndex = 1
            TC.Appearance = TabAppearance.FlatButtons
            TC.ItemSize = New Size(0, 1)
            TC.SizeMode = TabSizeMode.Fixed
        ElseIf Me.Tag = "FL_USER_LIST_RPT" Then
            TC.SelectedIndex = 2
            TC.Appearance = TabAppearance.FlatButtons
            TC.ItemSize = New Size(0, 1)
            TC.SizeMode = TabSizeMode.Fixed
        End If
    End Sub

    ''' <summary>
    ''' M_PRO only applies to users, so it is shown only on tab 0. This runs only when the index
    ''' actually changes.
    ''' </summary>
    Public Sub TP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TC.SelectedIndexChanged
        Select Case TC.SelectedIndex
            Case 0
                M_PRO.Visible = True
            Case Else
                M_PRO.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Entering any cell reloads the list boxes of the grid that raised the event. Anything other
    ''' than DGV1 or DGV2 is treated as DGV3.
    ''' </summary>
    Public Sub DGV1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellEnter, DGV2.CellEnter, DGV3.CellEnter
        If sender Is DGV1 Then
            MyRefresh(0)
        ElseIf sender Is DGV2 Then
            MyRefresh(1)
        Else
            MyRefresh(2)
        End If
    End Sub

End Class
