' Edits a set of account assignments shown as one grid per tab page. In each grid row, column 1
' holds an account id, column 2 a value that comes with it from the account lookup, and column 3
' the value saved as the row's first field. The Edited flag is set by cell edits and cleared only
' after a successful save, and it drives the prompt when the form closes. Account ids are picked
' through a modal DIALOG or through an F12 popup, and both write into the current row of the
' selected tab's grid. Saving checks the ids against active accounts and then replaces every
' stored row inside one transaction.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data
Public Class FL_ACC_SET_DEF
    Sub New()
        InitializeComponent()

        Try
            ' Builds one adapter per listed table, each with its filter and sharing Ds. Da(0),
            ' built over the first table, is the one MyInsert_Detail later uses to write rows. Any
            ' failure here, including one in GENERATE_DGV, is only shown as a warning, so the form
            ' still opens.
            Da = MySqlDataAdapter({"dorvolio_mt_acc_set", "dorvolio_sys_add_cost", "dorvolio_sys_pro_hie"}, "MT_GEN_SET", New String() {"var_type = @var_type AND var_groupid = 'NA' AND var_subgroupid = 'NA'", "var_id = @var_id", "int_id = @int_id"}, Ds)


            GENERATE_DGV()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.ERROR_KEY, {ex.Message})
        End Try

    End Sub
    ''' <summary>
    ''' Records which lookup the F12 popup was opened for, so DoubleClick_KeyPress knows which cells
    ''' to fill.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' The text box currently editing a grid cell. OnKeyDownCell reads its Tag and Text to choose
    ''' and seed the popup lookup.
    ''' </summary>
    Private TXT_GRID As TextBox
    Private Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Becomes True on an account id edit and returns to False only after MyInsert_Detail saves
    ''' without an exception.
    ''' </summary>
    Private Edited As Boolean
#Region "Generate DGV "
    Private Sub GENERATE_DGV()
        Dim ds_g As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")

        ' Removes every existing tab before rebuilding, so calling this again does not stack
        ' duplicate pages.
        TC.Controls.Clear()
        TC.TabPages.Clear()


        If ds_g.Tables(0).Rows.Count > 0 Then
            ' Walks the rows of table 4, one per group, and filters the rows of table 0 down to
            ' the rows of that group.
            Call (From r1 As DataRow In ds_g.Tables(4).Rows).ToList.ForEach(Sub(r1)
                                                                           Dim strGroup As String = r1("var_group")
                                                                           Dim dr() As DataRow = ds_g.Tables(0).Select("var_group='" & strGroup & "'")


                                                                       End Sub)

        End If
    End Sub
#End Region
    Sub MyInsert_Detail()
        Dim builder As MySql.Data.MySqlClient.MySqlCommandBuilder
        Try
            ' Without edit permission, setting DialogResult to None keeps a modally shown form
            ' open, and nothing is validated or written.
            If MyPermission(FrmRep.Frm, Permission.Edit, UCase(Name)) = False Then
                Me.DialogResult = DialogResult.None
                Exit Sub
            End If
            ' Commits any cell still in edit mode and the pending row edit on every tab, so the
            ' checks below see the values the user typed.
            For Each tbP As TabPage In TC.TabPages
                Dim DGV As CustomDataGridView = TryCast(tbP.Controls(0), CustomDataGridView)
                DGV.EndEdit()
                DGV.BindingContext(DirectCast(DGV.DataSource, DataTable)).EndCurrentEdit()
            Next
            ' Loads only accounts whose tin_inactive is 0, and keys them on their first column so
            ' Rows.Find can look ids up directly.
            With New With {.acctb = GetTable("dorvolio_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0})}
                .acctb.PrimaryKey = {.acctb.Columns(0)}
                Dim cell As DataGridViewCell = Nothing
                For Each tbP As TabPage In TC.TabPages
                    Dim DGV As CustomDataGridView = TryCast(tbP.Controls(0), CustomDataGridView)
                    DGV.EndEdit()
                    ' Finds the first real row whose account id is not an active account, but only
                    ' when the row is required or has an id typed in. For example, a row with
                    ' tin_req false and an empty id passes. The same empty id with tin_req true
                    ' fails, because Find finds no account for it.
                    cell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow AndAlso IsNothing(.acctb.Rows.Find(r.Cells(1).Value)) And (ToBoolean(r.Cells("tin_req").Value) OrElse NullOK(r.Cells(1).Value) <> "")).Select(Of DataGridViewCell)(Function(r) r.Cells(1)).FirstOrDefault
                    ' Stops at the first bad cell found, selects its tab and cell so the user
                    ' lands on it, and saves nothing.
                    If Not IsNothing(cell) Then
                        Dim ir As Integer = cell.RowIndex
                        Dim ic As Integer = cell.ColumnIndex
                        Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.INVALID_DATA, {"Account"})
                        TC.SelectedTab = tbP
                        DGV.CurrentCell = DGV.Rows(ir).Cells(ic)
                        Exit Sub
                    End If
                Next
            End With

            ' Rows.Clear drops the loaded rows without marking them deleted, so Update produces no
            ' DELETE statements. Removing the stored rows is left to the procedure below.
            Ds.Tables(0).Rows.Clear()
            For Each tbP As TabPage In TC.TabPages
                Dim DGV As CustomDataGridView = TryCast(tbP.Controls(0), CustomDataGridView)
                ' Copies every grid row into a new table row: column 3 first, then two "DEFAULT"
                ' values, then the account id from column 1.
                DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(3).Value, "DEFAULT", "DEFAULT", r.Cells(1).Value))
            Next
            Ds.Tables(0).AcceptChanges()
            ' AcceptChanges followed by SetAdded marks every row as Added, so Update issues an
            ' INSERT for each one.
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(ByVal r As DataRow) r.SetAdded())
            ' The command builder creates the INSERT command for Da(0) from that adapter's select
            ' command.
            builder = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
            ' Existing settings are removed first because every grid row is then inserted again;
            ' running Update before this would leave duplicate rows. Both run in one transaction:
            ' an Update that fails puts the removed settings back.
            Using Scope As New Transactions.TransactionScope()
                ExecuteProcedue("DORVOLIO_PRO_LOAD_MT_GEN_SET_DEL")
                Da(0).Update(Ds.Tables(0))
                Scope.Complete()
            End Using

            Loading_Message(, MSG_KEY.SAVE)
            Edited = False
        Catch ex As Exception
            Loading_Message(, MSG_KEY.ERROR_KEY, {ex.Message})
        End Try
    End Sub
    Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Commits the edit in the visible grid first, so a change typed just before closing still
        ' sets Edited.
        Dim dgv As CustomDataGridView = DirectCast(TC.SelectedTab.Controls(0), CustomDataGridView)
        dgv.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, AppMsg)
                Case MsgBoxResult.Yes
                    ' Saves through the same click handler as the menu item. If the save failed or
                    ' was refused, Edited is still True and closing is cancelled so nothing is
                    ' lost.
                    Me.M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Clearing an account id also clears column 2, so no value from the old account stays next to
    ''' an empty id.
    ''' </summary>
    Sub CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        Dim DGV As CustomDataGridView = CType(sender, CustomDataGridView)
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            If sender Is DGV Then
                If e.ColumnIndex = 1 Then
                    With DGV.Rows(e.RowIndex)
                        If NullOK(.Cells(1).Value) = "" Then .Cells(2).Value = ""
                    End With
                    Edited = True
                End If
            Else
                If e.ColumnIndex > 0 Then Edited = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both menu items, and the sender decides whether to save or to close.
    ''' </summary>
    Sub M_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            Call MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fills the current row of the selected tab from the modal account lookup. The lookup is
    ''' seeded with the id already in column 1, and on OK its first two columns go into cells 1 and
    ''' 2. Tags other than "Account Id" do nothing.
    ''' </summary>
    Sub ButtonInGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim dgv As CustomDataGridView = CType(Me.TC.SelectedTab.Controls(0), CustomDataGridView)
            Dim cRow As DataGridViewRow = dgv.Rows(dgv.CurrentCell.RowIndex)
            dgv.EndEdit()
            Select Case sender.Tag
                Case "Account Id"
                    Using ACC As New DIALOG
                    With ACC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(cRow.Cells(1).Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = DialogResult.OK Then
                            Dim selectedRow As DataGridViewRow = .dgv.SelectedRows(0)
                            cRow.Cells(1).Value = selectedRow.Cells(0).Value
                            cRow.Cells(2).Value = selectedRow.Cells(1).Value
                        End If
                    End With
                    End Using
                Case Else
            End Select
            dgv.Focus()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.ERROR_KEY, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' The grid reuses its editing text box, so the KeyDown handler is removed before it is added
    ''' again. Otherwise one key press would run OnKeyDownCell several times.
    ''' </summary>
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' F5 clicks the grid's attached button. F12 opens the SHOW popup embedded in this
            ' form.
            If e.KeyCode = Keys.F5 Then
                Dim DGV As CustomDataGridView = DirectCast(TC.SelectedTab.Controls(0), CustomDataGridView)
                DGV.att_Button.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim F As New SHOW With {.TopLevel = False, .Pro_TextBox = TXT_GRID, .Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Bottom + AnchorStyles.Top}
                Dim DGV As CustomDataGridView = TryCast(F.Controls("dgv"), CustomDataGridView)
                AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                Dim dgv_f As CustomDataGridView = CType(TC.SelectedTab.Controls(0), CustomDataGridView)
                ' Only "Account Id" cells get a lookup. For any other tag, when the grid has rows,
                ' the keypress only moves the current cell to column 0 of the last row.
                Select Case TXT_GRID.Tag
                    Case "Account Id"
                        CTRL = CTRL_KEYPRESS.T_ACC
                        With F
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        End With
                    Case "Conversion"
                        F.Dispose()
                        Exit Sub
                    Case Else
                        If dgv_f.RowCount > 0 Then
                            dgv_f.CurrentCell = dgv_f.Rows(dgv_f.RowCount - 1).Cells(0)
                            F.Dispose()
                            Exit Sub
                        End If
                End Select
                With F
                    Me.Controls.Add(F)
                    Dim Rect As Rectangle = dgv_f.GetCellDisplayRectangle(dgv_f.CurrentCell.ColumnIndex, dgv_f.CurrentCell.RowIndex, False)
                    ' Places the popup above the cell when the cell sits in the lower half of the
                    ' grid, and below it otherwise. Its width always runs from the cell's left
                    ' edge to the grid's right edge. For a 400-pixel grid, a cell at Y 300 gives a
                    ' popup 300 high starting at the grid's top. A cell at Y 100 that is 22 high
                    ' gives one 279 high starting at Y 121. TC and grid offsets convert these to
                    ' form coordinates.
                    If Rect.Y > dgv_f.Height / 2 Then
                        .Size = New Size(dgv_f.Width - Rect.Left, Rect.Y)
                        .Location = New Point(Rect.X + dgv_f.Left + TC.Left, dgv_f.Top + TC.Top)
                    Else
                        .Size = New Size(dgv_f.Width - Rect.Left, dgv_f.Height - Rect.Bottom + 1)
                        .Location = New Point(Rect.X + dgv_f.Left + TC.Left, Rect.Y + Rect.Height - 1 + dgv_f.Top + TC.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' With no matches the popup closes and a not-found message appears. With
                    ' exactly one match it is chosen at once, with no click needed.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.RECORD_NOT_FOUND)
                        Case 1
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.ERROR_KEY, {ex.Message})
        End Try
    End Sub

    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Ignores double clicks on header cells, whose index is -1.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

        Select Case CTRL
        End Select
        ' Gives focus back to the grid of the selected tab when the popup closes.
        Dim DGV As CustomDataGridView = CType(TC.SelectedTab.Controls(0), CustomDataGridView)
        DGV.Focus()
        DGV.Select()
    End Sub

    ''' <summary>
    ''' Finds the popup among this form's controls by the name "SHOW" and writes the selected row
    ''' into the current row of the active grid, choosing the cells by CTRL. The popup closes only
    ''' when a row is selected.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim FR As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim selectedRow As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ACC
                    Dim dgv_f As CustomDataGridView = CType(TC.SelectedTab.Controls(0), CustomDataGridView)
                    With dgv_f.Rows(dgv_f.CurrentCell.RowIndex)
                        .Cells(1).Value = selectedRow.Cells(0).Value
                        .Cells(2).Value = selectedRow.Cells(1).Value
                    End With
            End Select
            FR.Close()
        End If
    End Sub

    Enum CTRL_KEYPRESS
        T_ACC
    End Enum

    Sub MT_GEN_SET_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
    End Sub
End Class
