' Edits the system-wide general settings: account assignments, additional COGS types, product
' hierarchy levels, and option flags such as image path, multi-currency, excluded days, lot
' numbers and interest accrual. The constructor loads all of them from one stored procedure into
' three grids and the option controls. It also builds three data adapters, one each for the
' account settings, additional cost and hierarchy tables, which all work on the DataSet Ds. Change
' handlers set Edited only for user input, and saving goes through MyInsert_Detail, which
' validates, rewrites the grid data through the adapters and stores the flags through procedures
' and table updates. F5 and F12 in grid cells open account lookups, and the picked account is
' written back into the current row.
Imports MySql.Data.MySqlClient
Imports CustomClass

Public Class MT_GEN_SET

#Region "Variable(s)"
    ''' <summary>
    ''' Remembers which lookup the embedded F12 list was opened for, so DoubleClick_KeyPress knows
    ''' which cells to fill when a row is picked.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Enum CTRL_KEYPRESS
        T_ACC
    End Enum

    ''' <summary>
    ''' Points at the att_Button of the grid on the selected tab; because it is WithEvents,
    ''' reassigning it moves the ButtonInGrid_Click handler to that grid's button.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Holds the last text editing control shown by DGV1 or DGV2; the F12 list reads its text and
    ''' Tag.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Index 0 fills and updates Ds.Tables(0) (account settings), index 1 fills Tables(1)
    ''' (additional cost) and index 2 fills Tables(2) (product hierarchy), in the order given in the
    ''' constructor.
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Becomes True once the user changes anything, goes back to False only after a save that got
    ''' past validation, and is checked when the form closes.
    ''' </summary>
    Private Edited As Boolean
#End Region

#Region "Procedure Function(s)"
    ''' <summary>
    ''' Validates the tabs in order and stops at the first problem, switching to that tab and
    ''' focusing the field; the grids are written back and the settings stored only when every check
    ''' passes. Any exception is shown as a message.
    ''' </summary>
    Public Sub MyInsert_Detail()
        Try
            ' When MyPermission returns True the save is abandoned and the dialog result cleared
            ' so the form stays open.
            If MyPermission(FrmRep.General_Setting, Permission.Add_Edit, UCase(Me.Name)) = True Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
            If DirectoryExists(T_PATH.Text.Trim) = False Then MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg) : T_PATH.Focus() : T_PATH.Select(T_PATH.TextLength, T_PATH.TextLength) : Exit Sub

            ' Commits pending cell edits and binding edits so the checks below and the row copies
            ' read the latest typed values.
            DGV1.EndEdit() : DGV2.EndEdit()
            DGV1.BindingContext(TryCast(DGV1.DataSource, DataTable)).EndCurrentEdit()
            DGV2.BindingContext(TryCast(DGV2.DataSource, DataTable)).EndCurrentEdit()

            ' Loads only active accounts, keyed on the id column so Rows.Find can look up each
            ' grid entry.
            Dim Dt_V10_ACC As DataTable = GetTable("dorvolio_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
            Dt_V10_ACC.PrimaryKey = {Dt_V10_ACC.Columns(0)}

            ' A row fails when its account id is not among the active accounts and either the row
            ' is mandatory or the id is not blank. For example, a blank id passes on an optional
            ' row but fails on a row with tin_req set, and the id of an inactive account fails on
            ' any row.
            Dim objDGV_Row As DataGridViewCell = (From c As DataGridViewRow In DGV1.Rows.Cast(Of DataGridViewRow)() Where Not c.IsNewRow And IsNothing(Dt_V10_ACC.Rows.Find(c.Cells(1).Value)) And (ToBoolean(c.Cells("tin_req").Value) OrElse Not NullOK(c.Cells(1).Value) = "")).Select(Function(r) r.Cells(1)).FirstOrDefault
            If IsNothing(objDGV_Row) = False Then
                Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid_Field, {"Account"})
                TC.SelectedIndex = 0
                DGV1.CurrentCell = objDGV_Row : Exit Sub
            End If

            ' Each additional COGS row needs a type in column 1.
            objDGV_Row = (From c As DataGridViewRow In DGV2.Rows.Cast(Of DataGridViewRow)() Where Not c.IsNewRow And NullOK(c.Cells(1).Value) = "").Select(Function(r) r.Cells(1)).FirstOrDefault
            If IsNothing(objDGV_Row) = False Then
                Loading_Message(MSG_TYPE.Warning, MSG_KEY.Required_Field, {"Type of Additional COGS"})
                TC.SelectedTab = TP2
                DGV2.CurrentCell = objDGV_Row : Exit Sub
            End If

            ' Groups types case-insensitively, so "Freight" and "FREIGHT" count as a duplicate;
            ' blank types are left out because the blank check above already covers them.
            Dim Duplicate = (From c As DataGridViewRow In DGV2.Rows.Cast(Of DataGridViewRow)().AsEnumerable() Where Not c.IsNewRow Group By Name = New With {Key .ItemId = LCase(c.Cells(1).Value)} Into NameGroup = Group Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
            If IsNothing(Duplicate) = False Then
                MsgBox("Duplicate Type of Additional COGS : '" & Duplicate.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP2 : DGV2.Focus()
                ' Moves the cursor to the last row that holds the duplicated type.
                DGV2.CurrentCell = (From r As DataGridViewRow In DGV2.Rows.Cast(Of DataGridViewRow)() Where LCase(r.Cells(1).Value) = Duplicate.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault : Exit Sub
            End If

            ' The hierarchy grid is unbound when level 0 is chosen, so level names are checked
            ' only when levels are shown.
            If IsNothing(DGV3.DataSource) = False Then
                DGV3.EndEdit() : DGV3.Select()
                objDGV_Row = (From r As DataGridViewRow In DGV3.Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow And NullOK(r.Cells(1).Value) = "").Select(Function(r) r.Cells(1)).FirstOrDefault
                If IsNothing(objDGV_Row) = False Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Required_Field, {"Product Hierarchy"})
                    TC.SelectedIndex = 3
                    DGV3.CurrentCell = objDGV_Row : Exit Sub
                End If
            End If

            ' The home currency is checked only while the multi-currency box is still enabled,
            ' that is, while it is being switched on in this session; once it has been saved, the
            ' constructor disables the box and this check is skipped.
            If K_CUR.Checked = True And K_CUR.Enabled = True Then If InvalidTextBoxDatabase(T_CUR, {"Currency"}, "dorvolio_mt_cur", "var_id", {"var_id", "=", T_CUR.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then TC.SelectedIndex = 2 : T_CUR.Focus() : Exit Sub

            ' Index 1 means a fixed daily interest figure is used instead of "Actual", so the
            ' figure must be above zero; for example "0" or "-1.5" is refused.
            If C_ACTUAL_1.SelectedIndex = 1 Then
                If ToDouble(C_ACTUAL_2.Text.Trim, 0) <= 0 Then
                    MsgBox("The interest accrue daily cannot be zero or negative.", MsgBoxStyle.Exclamation, AppMsg)
                    TC.SelectedTab = TP5 : C_ACTUAL_2.Focus() : Exit Sub
                End If
            End If

            ' This runs before the tables are rebuilt and the account rows re-inserted, so it has
            ' to stay ahead of the adapter updates. They run in one transaction with it: an update
            ' that fails puts the deleted accounts back.
            Dim cb As MySqlCommandBuilder
            Using Scope As New Transactions.TransactionScope()
                ExecuteProcedue("DORVOLIO_PRO_LOAD_MT_GEN_SET_DEL")

                ' The tables are rebuilt from the grids rather than tracking edits. AcceptChanges
                ' marks the new rows Unchanged because SetAdded and SetModified accept only rows
                ' in that state. Table 0 rows are then flagged as inserts and Table 1 rows as
                ' updates by their key.
                Ds.Tables(0).Rows.Clear() : Ds.Tables(1).Rows.Clear()
                DGV1.Rows.Cast(Of DataGridViewRow)().ToList.ForEach(AddressOf Add_Ds_Det1)
                DGV2.Rows.Cast(Of DataGridViewRow)().ToList.ForEach(AddressOf Add_Ds_Det2)
                Ds.Tables(0).AcceptChanges() : Ds.Tables(1).AcceptChanges()
                Ds.Tables(0).Rows.Cast(Of DataRow)().ToList.ForEach(AddressOf Modify_Det)
                Ds.Tables(1).Rows.Cast(Of DataRow)().ToList.ForEach(AddressOf SetModified)

                ' The command builder generates, from each adapter's select, the insert, update
                ' and delete commands that Update needs.
                cb = New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                cb = New MySqlCommandBuilder(Da(1))
                Da(1).Update(Ds.Tables(1))
                Scope.Complete()
            End Using

            ' Flags go to the procedure as the strings "TRUE" or "FALSE"; P12 sends 2 when no
            ' accrual type is selected and the selected index otherwise.
            ExecuteProcedue("DORVOLIO_PRO_EXE_CONFIG", "P1", T_PATH.Text.Trim,
                            "P2", If(K_TAX.Checked = True, "TRUE", "FALSE"),
                            "P3", If(K_POST.Checked = True, "TRUE", "FALSE"),
                            "P4", If(K_NEG.Checked = True, "TRUE", "FALSE"),
                            "P5", If(K_REC.Checked = True, "TRUE", "FALSE"),
                            "P6", If(K_ISS.Checked = True, "TRUE", "FALSE"),
                            "P7", If(K_CLA.Checked = True, "TRUE", "FALSE"),
                            "P8", If(K_CUR.Checked = True, "TRUE", "FALSE"),
                            "P9", If(K_SAT.Checked = True, "TRUE", "FALSE"),
                            "P10", If(K_SUN.Checked = True, "TRUE", "FALSE"),
                            "P11", If(K_HOL.Checked = True, "TRUE", "FALSE"),
                            "P12", If(C_TYPE.SelectedIndex = -1, 2, C_TYPE.SelectedIndex),
                            "P13", If(K_LOT.Checked = True, "TRUE", "FALSE"))

            ' Stores the literal "Actual" for index 0 and the daily figure as a number otherwise,
            ' matching how SETTINGS_LOAD reads it back.
            UpdateTable("dorvolio_sys_config", New Object() {"var_id", "=", "EXC_SD_INTEREST"}, "var_name", If(C_ACTUAL_1.SelectedIndex = 0, "Actual", ToDouble(C_ACTUAL_2.Text.Trim, 0)))
            Loading_Message(MSG_TYPE.Save, MSG_KEY.Save_Successfully)
            ' Applies the lot-number flag at once, so an open item form shows or hides its lot box
            ' without being reopened.
            System_EnableLotNumber = K_LOT.Checked
            Dim child As Form = GetChild("MT_ITE", "MT_ITE")
            If IsNothing(child) = False Then Dim ITE As MT_ITE = child : ITE.K_LOT.Visible = System_EnableLotNumber
            ' Cleared after the core settings are stored, so the closing prompt no longer asks to
            ' save.
            Edited = False

            If K_CUR.Checked = True And K_CUR.Enabled = True Then
                ' Marks the chosen currency as the default; the constructor reads that flag to
                ' build the home currency label.
                UpdateTable("dorvolio_mt_cur", New Object() {"var_id", "=", T_CUR.Text.Trim}, "tin_default", 1)
            End If

            ' Every hierarchy level is first reset to a blank name and inactive, and the rows
            ' rebuilt from the grid are then updated by int_id with their names. For example, with
            ' level 2 chosen only levels with int_line up to 2 are in the grid, so level 3 stays
            ' blank and inactive. These steps run outside the transaction above.
            UpdateTable("dorvolio_sys_pro_hie", Nothing, "var_name", "", "tin_inactive", 1)
            If IsNothing(DGV3.DataSource) = False Then
                Ds.Tables(2).Rows.Clear()
                DGV3.EndEdit() : DGV3.BindingContext(DGV3.DataSource).EndCurrentEdit()
                DGV3.Rows.Cast(Of DataGridViewRow)().ToList.ForEach(AddressOf Add_Ds_Level)
                Ds.Tables(2).AcceptChanges()
                Ds.Tables(2).Rows.Cast(Of DataRow)().ToList.ForEach(AddressOf Modify_Det_Level)
                cb = New MySqlCommandBuilder(Da(2))
                Da(2).Update(Ds.Tables(2))
            End If

            If K_CUR.Checked = True And K_CUR.Enabled = True Then
                ' Once multi-currency is switched on, every open MDI child of F is closed.
                For Each frm As Form In F.MdiChildren : frm.Close() : Next
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub
#Region "Button Browse"
    ''' <summary>
    ''' Shared handler for the three browse buttons. Only the folder pick marks the form edited; the
    ''' holiday and penalty forms are opened modally in new-record mode.
    ''' </summary>
    Public Sub B_PATH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_PATH.Click, B_PH.Click, B_PENALTY.Click
        If sender Is B_PATH Then
            Dim FolderDialog As New FolderBrowserDialog
            FolderDialog.Description = "Select the directory where your future image store."
            If DirectoryExists(T_PATH.Text.Trim) Then FolderDialog.SelectedPath = T_PATH.Text.Trim
            If FolderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then T_PATH.Text = FolderDialog.SelectedPath : Edited = True
        ElseIf sender Is B_PH Then
            Dim child As New MT_HOL
            With child : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False : .M_NEW.PerformClick() : .ShowDialog() : End With
        ElseIf sender Is B_PENALTY Then
            Dim child As New MT_PENALTY
            With child : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False : .M_NEW.PerformClick() : .ShowDialog() : End With
        End If
    End Sub
#End Region
#Region "Event Click"
    Public Sub K_TAX_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles K_ISS.CheckedChanged, K_TAX.CheckedChanged, K_POST.CheckedChanged, K_NEG.CheckedChanged, K_REC.CheckedChanged, K_CLA.CheckedChanged, K_CUR.CheckedChanged, K_SUN.CheckedChanged, K_SAT.CheckedChanged, K_HOL.CheckedChanged, K_LOT.CheckedChanged
        ' Programmatic changes, such as those made by SETTINGS_LOAD, happen while the box is not
        ' focused, so they neither mark the form edited nor trigger the currency prompt.
        If sender.focused = False Then Exit Sub
        Edited = True
        If sender Is K_CUR Then
            If sender.Checked = True Then
                If MsgBox("You're about to turn on multiple currencies." & vbCrLf & vbCrLf &
                          "Important:" & vbCrLf &
                          "1. If you haven’t backed up your database recently, we recommend you click No and create a backup before turning on multiple currencies." & vbCrLf & vbCrLf &
                          "2. Once you turn on multiple currencies, it can’t be turned off." & vbCrLf & vbCrLf &
                          "Are you ready to turn on multiple currencies for this database?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.Yes Then
                    EnableCtrl(True, L_CUR, T_CUR, B_CUR)
                    ' USD is suggested as the home currency only if it exists in dorvolio_mt_cur.
                    Dim Dt As DataTable = GetTable("dorvolio_mt_cur T1", "T1.var_id", Nothing, {"var_id", "=", "USD"}, Nothing, Nothing)
                    If Dt.Rows.Count > 0 Then T_CUR.Text = Dt(0)(0)
                Else
                    ' Unchecking while the box is still focused re-enters this handler on the Else
                    ' branch, which clears and disables the currency fields.
                    K_CUR.Checked = False
                End If
            Else
                T_CUR.Text = "" : EnableCtrl(False, L_CUR, T_CUR, B_CUR)
            End If
        ElseIf sender Is K_HOL Then
            ' Public holidays can be edited only while holidays are excluded.
            B_PH.Enabled = sender.Checked
        End If
    End Sub

    Public Sub T_PATH_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_PATH.TextChanged
        If sender.focused = False Then Exit Sub
        Edited = True
    End Sub

    Public Sub CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged, DGV3.CellValueChanged
        ' Header cells report -1 and are ignored.
        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then Exit Sub

        If sender Is DGV1 Then
            ' On the account grid only the id column counts as an edit, and clearing an id also
            ' clears the account name shown beside it.
            If e.ColumnIndex = 1 Then
                With DGV1.Rows(e.RowIndex)
                    If NullOK(.Cells(1).Value) = "" Then .Cells(2).Value = ""
                End With
                Edited = True
            End If
        ElseIf e.ColumnIndex > 0 Then
            Edited = True
        End If

    End Sub

    ''' <summary>
    ''' The combo's items are level counts: index 0 unbinds the hierarchy grid, and index n shows
    ''' the levels with int_line up to n. For example, index 2 shows the first two levels for
    ''' naming.
    ''' </summary>
    Public Sub C_LEVEL_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_LEVEL.SelectedIndexChanged
        Dim cmb As ComboBox = TryCast(sender, ComboBox)
        If cmb.Focused = False Then Exit Sub
        If cmb.SelectedIndex > 0 Then
            DGV3.DataSource = GetTable("dorvolio_sys_pro_hie", "int_id AS `Code`, var_name AS `Name`", "int_line", {"int_line", "<=", cmb.SelectedIndex}, Nothing, Nothing)
            DGV3.Columns(0).ReadOnly = True : DGV3.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ' Sorting is turned off so the grid keeps the int_line order used by the query.
            DGV3.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(AddressOf EditDGV3)
        Else
            DGV3.DataSource = Nothing
        End If
        Edited = True
    End Sub

    Public Sub C_ACTUAL_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_ACTUAL_1.SelectedIndexChanged, C_ACTUAL_2.TextChanged
        If sender.Focused Then Edited = True
        ' Index 0 selects "Actual" accrual, for which no daily figure is entered.
        If C_ACTUAL_1.SelectedIndex = 0 Then C_ACTUAL_2.Enabled = False Else C_ACTUAL_2.Enabled = True
    End Sub

#End Region

#Region "Event Form"
    Public Sub M_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_CLOSE.Click, M_SAVE.Click
        ' Save and close share this handler; a save that fails leaves the form open.
        If sender Is M_SAVE Then MyInsert_Detail() Else Me.Close()
    End Sub
#End Region

#End Region

#Region "Tab Page"
    Public Sub TC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TC.SelectedIndexChanged
        ' Only tab 0 rebinds BTN_GRID; on other tabs the previous button binding stays.
        If {0}.Contains(TC.SelectedIndex) Then BTN_GRID = TryCast(TC.SelectedTab.Controls(0), CustomDataGridView).att_Button
    End Sub

#End Region

#Region "Show Textbox in Grid View"
    ''' <summary>
    ''' Opens the currency lookup seeded with the current text; on OK, the first column of the
    ''' picked row becomes the currency id.
    ''' </summary>
    Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_CUR.Click
        Try
            If sender Is B_CUR Then
                Dim child As New DIALOG
                With child
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR" : .Pro_Param.Add(T_CUR.Text.Trim) : .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then Dim Row As DataGridViewRow = .dgv.SelectedRows(0) : T_CUR.Text = Row.Cells(0).Value
                End With

            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Runs the lookup for the grid on the selected tab, chosen by the button's Tag. For "Account
    ''' Id", the picked row's id and name go into cells 1 and 2 of the current row.
    ''' </summary>
    Public Sub ButtonInGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim DGV As CustomDataGridView = TryCast(TC.SelectedTab.Controls(0), CustomDataGridView)
            Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Account Id"
                    Dim child As New DIALOG
                    With child
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC" : .Pro_Param.Add(Row.Cells(1).Value) : .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then Dim DR As DataGridViewRow = .dgv.SelectedRows(0) : Row.Cells(1).Value = DR.Cells(0).Value : Row.Cells(2).Value = DR.Cells(1).Value
                    End With
            End Select
            DGV.Focus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub

    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV1.EditingControlShowing, DGV2.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The editing control is reused across cells, so the handler is removed before it is added
        ' again; this keeps OnKeyDownCell from running more than once per key.
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' F5 acts like clicking the grid button, so the lookup dialog can be opened from the
            ' keyboard.
            If e.KeyCode = Keys.F5 Then BTN_GRID.PerformClick() : Exit Sub
            If e.KeyCode = Keys.F12 Then
                ' F12 opens an embedded SHOW form as a child control, filtered by the cell's text,
                ' instead of a modal dialog.
                Dim child As New SHOW : With child : .TopLevel = False : .Pro_TextBox = TXT_GRID : .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right : End With

                With child
                    Dim CONTROL As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView) : AddHandler .FormClosing, AddressOf Temp_Form_Closing : AddHandler CONTROL.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick : AddHandler CONTROL.KeyDown, AddressOf Temp_GridView_KeyDown
                    Dim DGV As CustomDataGridView = CType(TC.SelectedTab.Controls(0), CustomDataGridView)
                    ' The editor's Tag picks the lookup: "Conversion" has none, and any other tag
                    ' moves the cursor to the first cell of the last row.
                    Select Case TXT_GRID.Tag
                        Case "Account Id"
                            CTRL = CTRL_KEYPRESS.T_ACC : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC" : .Pro_Param.Add(TXT_GRID.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "Conversion" : Exit Sub
                        Case Else : If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : Exit Sub
                    End Select
                    Me.Controls.Add(child) : Dim RECT As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                    ' The list goes above the cell when the cell is in the lower half of the grid
                    ' and below it otherwise. For example, in a grid 400 high, a cell at Y 250
                    ' gives a list from the grid top down to the cell, and a cell at Y 100 gives
                    ' one from under the cell to the grid bottom. The tab control and page offsets
                    ' convert grid coordinates to form coordinates.
                    If RECT.Y > DGV.Height / 2 Then
                        .Size = New Size(DGV.Width - RECT.Left, RECT.Y) : .Location = New Point(RECT.X + DGV.Left + TC.SelectedTab.Left, DGV.Top + TC.Top + TC.SelectedTab.Top)
                    Else
                        .Size = New Size(DGV.Width - RECT.Left, DGV.Height - RECT.Bottom + 1) : .Location = New Point(RECT.X + DGV.Left + TC.SelectedTab.Left, RECT.Y + RECT.Height - 1 + DGV.Top + TC.Top + TC.SelectedTab.Top)
                    End If
                    .BringToFront()
                    .Show() : .DGV.Focus()
                    ' With no matches the list closes with a warning; with exactly one match it is
                    ' taken at once without the user picking it.
                    Select Case .DGV.RowCount
                        Case 0 : .Close() : Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Record_Found)
                        Case 1 : DoubleClick_KeyPress(CONTROL)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub
        DoubleClick_KeyPress(sender)
    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode : Case Keys.Enter : DoubleClick_KeyPress(sender) : End Select
    End Sub
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Hands focus back to the grid so typing continues in the cell that opened the list.
        Dim DGV As CustomDataGridView = TryCast(TC.SelectedTab.Controls(0), CustomDataGridView)
        DGV.Focus() : DGV.Select()
    End Sub
    ''' <summary>
    ''' Common pick path for double-click, Enter and the single-match case. It copies the selected
    ''' row's first two cells into cells 1 and 2 of the current row of the active grid, then closes
    ''' the list, which it finds among this form's controls by the name "SHOW".
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim child_Form As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim temp_DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If temp_DGV.SelectedRows.Count > 0 Then

            Dim ROW As DataGridViewRow = temp_DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ACC
                    Dim DGV As CustomDataGridView = TryCast(TC.SelectedTab.Controls(0), CustomDataGridView)
                    With DGV.Rows(DGV.CurrentCell.RowIndex) : .Cells(1).Value = ROW.Cells(0).Value : .Cells(2).Value = ROW.Cells(1).Value : End With
            End Select
            child_Form.Close()
        End If
    End Sub
#End Region

#Region "Form Event Handles"

    Public Sub New()
        InitializeComponent()

        Try
            ' Tab 0 is the first one shown, so its grid button is bound up front;
            ' TC_SelectedIndexChanged rebinds it later.
            BTN_GRID = DGV1.att_Button

            ' Each table name pairs with the where clause at the same position; those filters are
            ' the keys the adapters use for their updates.
            Da = CustomModule.MySqlDataAdapter({"dorvolio_mt_acc_set", "dorvolio_sys_add_cost", "dorvolio_sys_pro_hie"}, "MT_GEN_SET", {"var_type = @var_type AND var_groupid = 'NA' AND var_subgroupid = 'NA'", "var_id = @var_id", "int_id = @int_id"}, Ds)

            #Region "Account , Additional Cost"
            ' One procedure returns four tables, used below in this order: accounts, additional
            ' costs, settings rows and hierarchy levels.
            Dim Dt As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")

            'Account
            DGV1.DataSource = Dt.Tables(0) : DGV1.Columns(3).Visible = False
            DGV1.Columns("var_sys_module").Visible = False
            DGV1.Columns("var_group").Visible = False
            DGV1.Columns("int_group_line").Visible = False
            ' Mandatory flags come from the data and cannot be changed here; the account check in
            ' MyInsert_Detail relies on them.
            DGV1.Columns("tin_req").HeaderText = "Mandatory" : DGV1.Columns("tin_req").ReadOnly = True
            ' Only the account id column offers the grid button; the code and name columns are
            ' read-only and are filled by the lookup.
            DGV1.Columns(0).ReadOnly = True : DGV1.Columns(2).ReadOnly = True : DGV1.AutoResizeColumn(0) : DGV1.ShowButtonIndex = {1}
            DGV1.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            'Additional Cost
            DGV2.DataSource = Dt.Tables(1) : DGV2.Columns(0).Visible = False
            DGV2.Columns(1).Width = 200 : DGV2.Columns(3).Width = 200
            DGV1.AutoResizeColumn(0) : DGV2.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            #End Region

            ' Settings are applied only when rows exist; SETTINGS_LOAD matches each row by its id.
            If Dt.Tables(2).Rows.Count > 0 Then
                Dt.Tables(2).Rows.Cast(Of DataRow)().ToList.ForEach(AddressOf SETTINGS_LOAD)
                If K_CUR.Checked = True Then
                    Dim Quer As DataTable = GetTable("dorvolio_mt_cur T1", "CONCAT(T1.var_name, ' (', T1.var_id, ')')", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                    If Quer.Rows.Count > 0 Then L_CUR.Text = "Your home currency is: " & Quer(0)(0)
                    ' Multi-currency cannot be turned off once it is on, so the box is locked and
                    ' only the home currency label stays visible.
                    K_CUR.Enabled = False : VisibleCtrl(False, T_CUR, B_CUR)
                Else : EnableCtrl(False, L_CUR, T_CUR, B_CUR)
                End If
            End If

            'Product Hierarchy
            Dim ActiveLevels As Integer = Dt.Tables(3).Rows.Cast(Of DataRow)().Where(Function(r) r(2) = False).Count
            ' Adds level counts from 0 up to the number of hierarchy rows (for example 0 to 3 for
            ' three rows) and selects the count of rows whose third column is False. With no such
            ' rows the constructor ends here and the hierarchy grid stays unbound.
            For i As Integer = 0 To Dt.Tables(3).Rows.Count : C_LEVEL.Items.Add(i) : Next : If ActiveLevels > 0 Then C_LEVEL.SelectedIndex = ActiveLevels Else : Exit Sub
            DGV3.DataSource = GetTable("dorvolio_sys_pro_hie", "int_id AS `Code`, var_name AS `Name`", "int_line", {"int_line", "<=", ActiveLevels}, Nothing, Nothing)
            DGV3.Columns(0).ReadOnly = True : DGV3.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV3.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(AddressOf EditDGV3)

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub

    Public Sub MT_GEN_SET_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' TP4 is removed from the tab control when the form loads.
        MyIcon(Me) : MyOverFlowMenuStrip(MAIN) : TabPage_Remove(TC, TP4)
    End Sub

    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DGV1.EndEdit() : DGV2.EndEdit() : DGV3.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, AppMsg)
                ' After a Yes, the close is cancelled while Edited is still True, which happens
                ' when validation stops the save or the save throws, so unsaved input stays on
                ' screen.
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : e.Cancel = Edited
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

#Region "Extension(s)"

    ''' <summary>
    ''' Maps each stored setting row onto its control by its upper-cased id, and ignores unknown
    ''' ids. It runs while the controls are unfocused, so no change handler marks the form edited.
    ''' </summary>
    Private Sub SETTINGS_LOAD(ByVal R As DataRow)
        Select Case UCase(R.Item("var_id"))
            Case "IMG_PATH" : T_PATH.Text = R.Item("var_name")
            Case "TAX_BF_DISC" : K_TAX.Checked = ToBoolean(R.Item("var_name"))
            Case "POST_ONE_TIME" : K_POST.Checked = ToBoolean(R.Item("var_name"))
            Case "STOCK_NEGATIVE" : K_NEG.Checked = ToBoolean(R.Item("var_name"))
            Case "RECEIVE" : K_REC.Checked = ToBoolean(R.Item("var_name"))
            Case "ISSUE" : K_ISS.Checked = ToBoolean(R.Item("var_name"))
            Case "CLASS" : K_CLA.Checked = ToBoolean(R.Item("var_name"))
            Case "MULTI_CURRENCY" : K_CUR.Checked = ToBoolean(R.Item("var_name"))
            Case "EXC_SATURDAY" : K_SAT.Checked = ToBoolean(R.Item("var_name"))
            Case "EXC_SUNDAY" : K_SUN.Checked = ToBoolean(R.Item("var_name"))
            Case "EXC_HOLIDAY" : K_HOL.Checked = ToBoolean(R.Item("var_name")) : B_PH.Enabled = K_HOL.Checked
            Case "EXC_SD_TYPE" : C_TYPE.SelectedIndex = ToDouble(R.Item("var_name"), 0)
            Case "LOT_NUMBER" : K_LOT.Checked = ToBoolean(R.Item("var_name"))
            Case "EXC_SD_INTEREST"
                ' "ACTUAL" in any case selects actual accrual; any other value is read as a daily
                ' figure.
                If NullOK(R.Item("var_name")).ToUpper = "ACTUAL" Then
                    C_ACTUAL_1.SelectedIndex = 0
                Else
                    C_ACTUAL_1.SelectedIndex = 1
                    C_ACTUAL_2.Text = ToDouble(R.Item("var_name"), 0)
                End If
        End Select
    End Sub

    'Account
    Private Sub Add_Ds_Det1(ByVal r As DataGridViewRow)
        ' The values must follow the column order of the dorvolio_mt_acc_set table.
        Ds.Tables(0).Rows.Add(r.Cells(3).Value, "DEFAULT", "DEFAULT", r.Cells(1).Value)
    End Sub
    'Additional Cost
    Private Sub Add_Ds_Det2(ByVal r As DataGridViewRow)
        ' Copies the four cells in grid column order; the hidden column 0 is the key used for the
        ' update.
        Ds.Tables(1).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value)
    End Sub

    Private Sub SetModified(ByVal r As DataRow)
        r.SetModified()
        ' Also renames the matching default account, whose id is "COGS-" plus the cost id, to
        ' "Additional Costing: " plus column 1. For example, id 5 named Freight sets account
        ' COGS-5 to "Additional Costing: Freight".
        UpdateTable("dorvolio_sys_def_acc", New Object() {"var_id", "=", "COGS-" & r(0)}, "var_name", "Additional Costing: " & r(1))
    End Sub

    Private Sub Modify_Det(ByVal R As DataRow)
        ' Turns each rebuilt account row into an insert.
        R.SetAdded()
    End Sub

    Private Sub Add_Ds_Level(ByVal r As DataGridViewRow)
        ' Each level in the grid is written with False in the third column, the value the
        ' constructor counts as active.
        Ds.Tables(2).Rows.Add(r.Cells(0).Value, NullOK(r.Cells(1).Value), False)
    End Sub

    Private Sub Modify_Det_Level(ByVal R As DataRow)
        ' Flags each level as modified, so Update issues an update by int_id for it rather than an
        ' insert.
        R.SetModified()
    End Sub

#End Region

    Private Sub EditDGV3(ByVal c As DataGridViewColumn)
        c.SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

#End Region

End Class
