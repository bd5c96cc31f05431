' Maintains the account master list: the header text boxes create one new account, while the paged
' grid lets existing accounts be edited in place and saved together. Lookups for account type and
' currency run through a modal DIALOG (button or F5) or through an inline SHOW list embedded in
' the form (Enter in a text box, F12 in a grid cell); CTRL records which target the inline list
' writes back to. CellValueChanged tracks grid edits in Ls, and a save writes them through a data
' adapter. Edited drives the save prompts in New and on closing. On save, an account whose type
' needs a currency must carry an active currency, and other accounts are given the default
' currency.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports IE
Public Class MT_ACC
    ''' <summary>
    ''' Set by edits in focused controls or grid cells. New and Close read it to ask about saving,
    ''' and it is reset only when a save (unless grid edits remain unsaved), delete or reload
    ''' completes.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Only Da(0) is used, to push grid edits to dorvolio_mt_acc.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Passed to the adapter helper in the constructor. On each grid save its first table is
    ''' emptied and rebuilt from the edited rows before Da(0).Update runs.
    ''' </summary>
    Dim Ds As DataSet

    ''' <summary>
    ''' Grid rows edited since the last load or grid save, at most one entry per account code
    ''' (column 0).
    ''' </summary>
    Dim Ls As New List(Of DataGridViewRow)
    ''' <summary>
    ''' Target of the current inline SHOW list. It is set before the list opens and read by
    ''' DoubleClick_KeyPress and Temp_Form_Closing.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' The grid's own lookup button. Its Tag names the column it was pressed for, and
    ''' ButtonInGrid_Click switches on that Tag.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' The grid's current text editing control, captured in DGV_EditingControlShowing so F5 and F12
    ''' can be handled and the F12 list can read its Tag and text.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Currency written onto accounts whose type needs none. It is read once in the constructor.
    ''' </summary>
    Private WithEvents DEFAULT_CURRENCY As String

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BTN_GRID = DGV.att_Button

        ' Currency stays disabled until an account type that needs a currency is entered (see
        ' T_ID_TextChanged).
        Call EnableCtrl(False, T_CUR, B_CUR)
        ' The column positions fixed here are used by index throughout: 0 code, 1 name, 2 type, 3
        ' type name, 4 currency, 5 remark, 6 inactive.
        Call GridHeader(DGV, {"Account Code", "Account Name", "Account Type", "Account Type Name", "Currency", "Remark", "Inactive"}, {9, 25, 10, 25, 10, 25, 6}, {"Inactive"}, {ColumnType.CHECKBOX})
        Call GridCellReadOnly(True, DGV, {"Account Code", "Account Type Name"})
        ' Indexes 2 and 4 are the Account Type and Currency columns, the two columns that have
        ' lookups.
        DGV.ShowButtonIndex = {2, 4}

        ' Takes the first currency flagged as default; when none is flagged, USD is used.
        Dim Curs As DataTable = GetTable("dorvolio_mt_cur", "var_id", , {"tin_default", "=", 1})
        If Curs.Rows.Count > 0 Then
            DEFAULT_CURRENCY = Curs(0)(0)
        Else
            DEFAULT_CURRENCY = "USD"
        End If

        ' Built once for the account table. MS_SAVE_Click reuses Da(0) and Ds for every grid save.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_mt_acc"}, "MT_ACC", {"var_id = @var_id"}, Ds)
        Call Loading()
    End Sub

    ''' <summary>
    ''' Reloads the grid from the dialog procedure, filtered by the code typed in T_ID, then drops
    ''' all pending grid edits, so unsaved grid changes are lost on every reload.
    ''' </summary>
    Public Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Call Pagination_GridView(DGV, T_Page, L_Page, 2)
        ' Cleared after the grid is filled, so anything the fill left in Ls is discarded and the
        ' new page starts with no pending edits.
        Ls.Clear()
        Edited = False
    End Sub

    ''' <summary>
    ''' Returns True to block the save. The checks run only when a new code is typed in T_ID; a grid
    ''' save (empty T_ID) passes straight through and does its own checks in MS_SAVE_Click. Order:
    ''' the code must be new, the name non-empty, a duplicate name needs confirmation, the type must
    ''' be active, and then the currency rule applies.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("dorvolio_mt_acc", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"account code", T_ID.Text.Trim}) Then
                T_ID.Focus()
                Return True
            End If

            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.WRN, MSG_KEY.ITM_BEEMPTY)
                T_NAME.Focus()
                Return True
            End If

            ' A name already used by a different code is only a warning: the user may keep the
            ' name, and the default answer is No.
            If Exist("dorvolio_mt_acc", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"account name", T_NAME.Text.Trim}, False) Then
                If MsgBox("The account name: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, AppMsg) = MsgBoxResult.No Then
                    T_NAME.Focus()
                    Return True
                End If
            End If
            If InvalidTextBoxDatabase(T_ACC_TYPE, {"Account Type"}, "dorvolio_mt_acc_type", "var_id", {"var_id", "=", T_ACC_TYPE.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True

            ' tin_currency = 1 marks types that need a currency. For such a type the currency must
            ' be active; otherwise the default currency is written into T_CUR so the insert stores
            ' it.
            Dim Res As DataTable = GetTable("dorvolio_mt_acc_type", "var_id, tin_currency", , {"var_id", "=", T_ACC_TYPE.Text.Trim, "AND", "tin_inactive", "=", 0, "AND", "tin_currency", "=", 1})
            If Res.Rows.Count > 0 Then
                If InvalidTextBoxDatabase(T_CUR, {"Currency"}, "dorvolio_mt_cur", "var_id", {"var_id", "=", T_CUR.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
            Else
                T_CUR.Text = DEFAULT_CURRENCY
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the modal lookup for the grid column the button was pressed in, seeded with the
    ''' current cell value. Writing the chosen values into the row raises CellValueChanged, which
    ''' records the row in Ls. Any error, including a missing current cell, is shown as a message.
    ''' </summary>
    Sub ButtonInGrid_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Account Type"
                    Dim DIA_FORM As New DIALOG
                    With DIA_FORM
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC_TYPE"
                        .Pro_Param.Add(Row.Cells("Account Type").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = DialogResult.OK Then
                            ' Columns 0 and 1 of the dialog grid carry the code and the name that
                            ' are copied back.
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            Row.Cells("Account Type").Value = r.Cells(0).Value
                            Row.Cells("Account Type Name").Value = r.Cells(1).Value
                        End If
                        .Dispose()
                    End With
                Case "Currency"
                    Dim DIA_FORM As New DIALOG
                    With DIA_FORM
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(Row.Cells("Currency").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            Row.Cells("Currency").Value = r.Cells(0).Value
                        End If
                        .Dispose()
                    End With
            End Select
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_MSG, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Same modal lookups as ButtonInGrid_Click, but writing into the header text boxes. Setting
    ''' T_ACC_TYPE re-runs the currency enabling in T_ID_TextChanged.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_ACC_TYPE.Click, B_CUR.Click
        Try
            If sender Is B_ACC_TYPE Then
                Dim DIA_FORM As New DIALOG
                With DIA_FORM
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC_TYPE"
                    .Pro_Param.Add(T_ACC_TYPE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC_TYPE.Text = Row.Cells(0).Value
                        T_ACC_TYPE_NAME.Text = Row.Cells(1).Value
                    End If
                    .Dispose()
                End With
            Else
                Dim DIA_FORM As New DIALOG
                With DIA_FORM
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                    .Pro_Param.Add(T_CUR.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_CUR.Text = Row.Cells(0).Value
                    End If
                    .Dispose()
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_MSG, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Enter in T_ID reloads the grid filtered by that code. Enter in the type or currency box
    ''' opens an inline SHOW list below the box instead of a modal dialog. With no match the list
    ''' closes with a warning; with exactly one match that row is taken at once, so Enter on a full
    ''' code fills the box directly.
    ''' </summary>
    Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_ACC_TYPE.KeyPress, T_CUR.KeyPress
        Try
            If e.KeyChar = Chr(13) Then
                If sender Is T_ID Then
                    Call Loading()
                    T_ID.Clear()
                    Exit Sub
                End If

                Dim TMP_SHOW As New SHOW
                ' TopLevel False lets the form be added to Me.Controls as a child and positioned
                ' like a control.
                TMP_SHOW.TopLevel = False

                TMP_SHOW.Pro_TextBox = sender

                TMP_SHOW.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                TMP_SHOW.Location = New Point(sender.Left, sender.Bottom - 1)
                ' Stretches the list from the left edge of the text box to the grid's right edge.
                TMP_SHOW.Width = DGV.Right - sender.Left
                With TMP_SHOW
                    Dim LocalDGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' These handlers route the pick back through DoubleClick_KeyPress, which reads
                    ' CTRL to find the target, and they restore focus when the list closes.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler LocalDGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler LocalDGV.KeyDown, AddressOf Temp_GridView_KeyDown

                    If sender Is T_ACC_TYPE Then
                        CTRL = CTRL_KEYPRESS.T_ACC_TYPE

                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC_TYPE"
                        .Pro_Param.Add(T_ACC_TYPE.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Else
                        CTRL = CTRL_KEYPRESS.T_CUR

                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(T_CUR.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If

                    With TMP_SHOW
                        Me.Controls.Add(TMP_SHOW)
                        .BringToFront()
                        .Show()
                        .DGV.Focus()

                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.WRN, MSG_KEY.RCD_RECORDNOTFOUND)
                            Case 1
                                Call DoubleClick_KeyPress(LocalDGV)
                        End Select
                    End With
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_MSG, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' The grid reuses its editing control, so the handler is removed before it is added again.
    ''' Without this, each edit would stack another OnKeyDownCell call.
    ''' </summary>
    Sub DGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    ''' <summary>
    ''' F5 opens the modal lookup for the current column. F12 opens the inline SHOW list for the
    ''' type and currency columns. F12 does nothing in the name or remark column, and in any other
    ''' column it moves to the first cell of the last row.
    ''' </summary>
    Sub OnKeyDownCell(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.F5 Then : BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim TMP_SHOW As New SHOW
                TMP_SHOW.TopLevel = False

                TMP_SHOW.Pro_TextBox = TXT_GRID

                TMP_SHOW.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                With TMP_SHOW
                    Dim LocalDGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler LocalDGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler LocalDGV.KeyDown, AddressOf Temp_GridView_KeyDown

                    Select Case TXT_GRID.Tag
                        Case "Account Type"
                            CTRL = CTRL_KEYPRESS.T_ACC_TYPE_DET

                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC_TYPE"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Currency"
                            CTRL = CTRL_KEYPRESS.T_CUR_DET

                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case Else
                            If TXT_GRID.Tag = "Account Name" OrElse TXT_GRID.Tag = "Remark" Then
                                Exit Sub
                            ElseIf DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select

                    With TMP_SHOW
                        Me.Controls.Add(TMP_SHOW)

                        ' Places the list on the side of the cell with more room. Example: for a
                        ' grid 400 high and a cell top at 300 (over 200), the list is 300 high and
                        ' starts at the grid top. For a cell with top 100 and bottom 120, the list
                        ' is 281 high and starts one pixel above the cell bottom.
                        Dim CellRec As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                        If CellRec.Y > DGV.Height / 2 Then
                            .Size = New Size(DGV.Width - CellRec.Left, CellRec.Y)
                            .Location = New Point(CellRec.X + DGV.Left, 0 + DGV.Top)
                        Else
                            .Size = New Size(DGV.Width - CellRec.Left, DGV.Height - CellRec.Bottom + 1)
                            .Location = New Point(CellRec.X + DGV.Left, CellRec.Y + CellRec.Height - 1 + DGV.Top)
                        End If

                        .BringToFront()
                        .Show()
                        .DGV.Focus()

                        Select Case .DGV.RowCount
                            Case 0
                                .Close()
                                Loading_Message(MSG_TYPE.WRN, MSG_KEY.RCD_RECORDNOTFOUND)
                            Case 1
                                Call DoubleClick_KeyPress(LocalDGV)
                        End Select
                    End With
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_MSG, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Ignores double-clicks on headers (index -1).
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then Call DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : Call DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Returns focus to where the list was opened from: the header text box, or the grid for the
    ''' _DET targets.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ACC_TYPE : T_ACC_TYPE.Focus()
            Case CTRL_KEYPRESS.T_CUR : T_CUR.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub

    ''' <summary>
    ''' Writes the selected row of the inline list into the target chosen by CTRL. That target is
    ''' either a header text box or the type or currency cell of the main grid's current row, which
    ''' records the row in Ls through CellValueChanged. The list is found by its control name SHOW
    ''' and is closed only when a row is selected.
    ''' </summary>
    Sub DoubleClick_KeyPress(sender As Object)
        Dim ShowForm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim LocalDGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If LocalDGV.SelectedRows.Count > 0 Then
            Dim Row As DataGridViewRow = LocalDGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ACC_TYPE
                    T_ACC_TYPE.Text = Row.Cells(0).Value
                    T_ACC_TYPE_NAME.Text = Row.Cells(1).Value
                    ShowForm.Close()
                Case CTRL_KEYPRESS.T_CUR
                    T_CUR.Text = Row.Cells(0).Value
                    ShowForm.Close()
                Case CTRL_KEYPRESS.T_ACC_TYPE_DET
                    Dim DET_Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DET_Row.Cells("Account Type").Value = Row.Cells(0).Value
                    DET_Row.Cells("Account Type Name").Value = Row.Cells(1).Value
                    ShowForm.Close()
                Case CTRL_KEYPRESS.T_CUR_DET
                    Dim DET_Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    DET_Row.Cells("Currency").Value = Row.Cells(0).Value
                    ShowForm.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' F5 on the grid itself, outside cell editing, also opens the modal lookup.
    ''' </summary>
    Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : BTN_GRID.PerformClick()
        End Select
    End Sub

    ''' <summary>
    ''' One handler serves all menu items and dispatches on sender. MyPermission returning True
    ''' stops the action.
    ''' </summary>
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_EXPORT.Click, M_SAVE.Click, M_IMPORT.Click, M_DUP.Click, M_DELETE.Click, M_ATTACH.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.Master, Permission.NEW, UCase(Me.Name)) Then Exit Sub
            ' Commits a pending cell edit first, so CellValueChanged has run and Edited is current
            ' before the question is asked.
            DGV.EndEdit()

            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.Yes
                        ' Save clears the form itself when it succeeds; when validation stops it,
                        ' the form is left as it is.
                        M_SAVE.PerformClick()
                    Case Else
                        Edited = False
                        Call ClearCtrl(New Control() {T_ID, T_NAME, T_ACC_TYPE, T_ACC_TYPE_NAME, T_CUR, T_DESC, K_INA}, True)
                        Ls.Clear()
                End Select
            Else
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_ACC_TYPE, T_ACC_TYPE_NAME, T_CUR, T_DESC, K_INA}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled T_ID means a new account is being inserted, which needs NEW permission;
                ' an empty T_ID means grid edits are being saved, which needs EDIT.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.Master, Permission.NEW, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.Master, Permission.EDIT, UCase(Me.Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub

                If T_ID.Text.Trim <> "" Then
                    ' Permission_Save already rejects an existing code; this repeats the check
                    ' just before the insert.
                    If Exist("dorvolio_mt_acc", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"account", T_ID.Text.Trim}) Then
                        T_ID.Focus()
                        Exit Sub
                    End If

                    ' Values go in as column/value pairs. The type code is stored through Val, so
                    ' it is numeric, and a non-numeric code would store 0.
                    Call InsertTable("dorvolio_mt_acc", "var_id", T_ID.Text.Trim,
                                              "var_name", T_NAME.Text.Trim,
                                              "var_desc", T_DESC.Text.Trim,
                                              "var_cur", T_CUR.Text.Trim,
                                              "int_typeid", Val(T_ACC_TYPE.Text.Trim),
                                              "tin_inactive", If(K_INA.Checked, 1, 0))

                    Call MyLog(ModuleType.GL_01_MT_ACC, ActionType.INS, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INF, MSG_KEY.RCD_INSERT, {"account", T_ID.Text.Trim})
                    ' The new account is appended to the current page and scrolled into view
                    ' rather than reloading the grid.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_ACC_TYPE.Text.Trim, T_ACC_TYPE_NAME.Text.Trim, T_CUR.Text.Trim, T_DESC.Text.Trim, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' Grid save: EndEdit commits the open cell so its change is in Ls. Nothing is
                    ' written when Ls is empty, but the form is still cleared below.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        Dim Curs As DataTable
                        Dim CurType As DataTable
                        Dim Alls As List(Of String)

                        ' The table is rebuilt from scratch so only this save's rows are sent.
                        Ds.Tables(0).Rows.Clear()

                        ' The name check covers every row on the page, not only edited ones. The
                        ' first empty name gets the focus and stops the save.
                        Dim Cl As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows Where (Not r.IsNewRow) And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault

                        If Not IsNothing(Cl) Then
                            Call Loading_Message(MSG_TYPE.WRN, MSG_KEY.ITM_BEEMPTY)
                            DGV.CurrentCell = Cl
                            DGV.Focus()
                            Exit Sub
                        Else
                            ' Groups all rows on the page by lower-cased name, so "Cash" and
                            ' "cash" fall into one group. The first non-empty name used more than
                            ' once needs confirmation; on No the cursor goes to the last row
                            ' bearing that name.
                            Dim Dups = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group).Where(Function(Name) Name.NameGroup.Count > 1 And Name.Name.ItemId <> "").FirstOrDefault

                            If Not IsNothing(Dups) Then
                                If MsgBox("The account name: '" & Dups.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = MsgBoxResult.No Then
                                    DGV.Focus()
                                    DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows Where LCase(r.Cells(1).Value) = Dups.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault
                                    Exit Sub
                                End If
                            End If

                            ' Loads the active account types with their currency flag. The primary
                            ' key lets Rows.Find look up a row's type code, and an edited row
                            ' whose type is missing or inactive stops the save.
                            CurType = GetTable("dorvolio_mt_acc_type", "var_id, tin_currency", , {"tin_inactive", "=", 0})
                            CurType.PrimaryKey = {CurType.Columns(0)}
                            Cl = (From r As DataGridViewRow In Ls Where Not r.IsNewRow And IsNothing(CurType.Rows.Find(r.Cells(2).Value))).Select(Function(r) r.Cells(2)).FirstOrDefault

                            If Not IsNothing(Cl) Then
                                Call Loading_Message(MSG_TYPE.WRN, MSG_KEY.ITM_CANNOTMODIFY, {"Account Type"})
                                DGV.CurrentCell = Cl
                                Exit Sub
                            End If

                            ' Alls holds the codes of the types that need a currency.
                            Alls = (From r As DataRow In CurType.Rows Where ToBoolean(r("tin_currency")) = True Select NullOK(r("var_id"))).ToList

                            Curs = GetTable("dorvolio_mt_cur", "var_id", , {"tin_inactive", "=", 0})
                            Curs.PrimaryKey = {Curs.Columns(0)}
                            ' For edited rows whose type needs a currency, the currency must be an
                            ' active one.
                            Cl = (From r As DataGridViewRow In Ls Where Alls.Exists(Function(r1) r1 = NullOK(r.Cells(2).Value)) And Curs.Rows.Find(r.Cells(4).Value) Is Nothing).Select(Function(r) r.Cells(4)).FirstOrDefault

                            If Not IsNothing(Cl) Then
                                Call Loading_Message(MSG_TYPE.WRN, MSG_KEY.ITM_CANNOTMODIFY, {"Currency"})
                                DGV.CurrentCell = Cl
                                Exit Sub
                            End If

                            ' Rows of types without a currency get the default written into the
                            ' grid cell too, so the grid shows what is stored. Values are added by
                            ' position, so they must follow the column order of the adapter's
                            ' table; column 3 (type name) is display-only and left out.
                            Ls.ForEach(Sub(r)
                                           If Alls.Exists(Function(r1) r1 = NullOK(r.Cells(2).Value)) = False Then r.Cells(4).Value = DEFAULT_CURRENCY
                                           Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(4).Value, r.Cells(5).Value, r.Cells(6).Value)
                                       End Sub)

                            ' AcceptChanges followed by SetModified turns every added row into a
                            ' modified one, so Update issues updates for the existing accounts
                            ' rather than inserting them again.
                            Ds.Tables(0).AcceptChanges()

                            Call (From r As DataRow In Ds.Tables(0).Rows).ToList.ForEach(Sub(r) r.SetModified())

                            ' The command builder attaches to Da(0) and supplies the update
                            ' command from the adapter's select.
                            Dim dbCharts As New MySqlCommandBuilder(Da(0))
                            Da(0).Update(Ds.Tables(0))

                            ' Example: edits to codes 1001 and 1002 are logged and reported as
                            ' "1001, 1002".
                            Dim Ids() As Object = (From r As DataGridViewRow In Ls Select r.Cells(0).Value).ToArray

                            Call MyLog(ModuleType.GL_01_MT_ACC, ActionType.UPD, String.Join(", ", Ids))
                            Loading_Message(MSG_TYPE.INF, MSG_KEY.RCD_UPDATE, {"account", String.Join(", ", Ids)})
                        End If
                    End If
                End If
                ' After an insert, the appended row is taken out of Ls so it is not pushed again
                ' as a grid edit, while other pending grid edits stay. After a grid save, all
                ' edits are done.
                If T_ID.Text.Trim = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_ACC_TYPE, T_ACC_TYPE_NAME, T_CUR, T_DESC, K_INA}, True)
                ' Edited stays True while grid edits are still pending, which keeps FormClosing
                ' from closing after Save.
                Edited = Ls.Count > 0
                ' When the form is shown modally, setting DialogResult closes it and reports a
                ' successful save.
                If Modal Then Me.DialogResult = Windows.Forms.DialogResult.Yes
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_MSG, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            ' Duplicate copies the current row into the header boxes as a template. The code must
            ' be changed before saving, because the existing code fails the Exist check.
            If MyPermission(FrmRep.Master, Permission.NEW, UCase(Me.Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(Row.Cells(0).Value)
                T_NAME.Text = NullOK(Row.Cells(1).Value)
                T_ACC_TYPE.Text = NullOK(Row.Cells(2).Value)
                T_ACC_TYPE_NAME.Text = NullOK(Row.Cells(3).Value)
                T_CUR.Text = NullOK(Row.Cells(4).Value)
                T_DESC.Text = NullOK(Row.Cells(5).Value)
                K_INA.Checked = ToBoolean(Row.Cells(6).Value)
                T_ID.Focus()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            ' Attachments are filed under MT_ACC\ plus the code. The MyAttachFile call after the
            ' upload dialog refreshes M_ATTACH for that code, as DGV_CellEnter does on row change.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(Row) Then
                    Dim FrmUpload As New MT_UPLOAD
                    With FrmUpload
                        .Param.Add("MT_ACC")
                        .Param.Add(CStr(Row.Cells(0).Value))
                        .ShowDialog()
                        Call MyAttachFile("MT_ACC\" & NullOK(Row.Cells(0).Value), , M_ATTACH)
                        .Dispose()
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.Master, Permission.DELETE, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Mark is the code of the first selected row. SysInUsed returning True stops the
                ' delete, and Loading_Message returns True when the user confirms.
                Dim Mark As String = (From Row As DataGridViewRow In DGV.SelectedRows Select Row.Cells(0).Value).FirstOrDefault
                If SysInUsed("MT_ACC", Mark) Then Exit Sub

                If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.RCD_DELETE_CONFIRM, {"account", Mark}) Then
                    Call DeleteTable("dorvolio_mt_acc", "var_id", "=", Mark)

                    Call MyLog(ModuleType.GL_01_MT_ACC, ActionType.DEL, Mark)
                    Loading_Message(MSG_TYPE.INF, MSG_KEY.RCD_DELETE, {"account", Mark})
                    Call (From Row As DataGridViewRow In DGV.SelectedRows).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    Call ClearCtrl(New Control() {T_ID, T_NAME, T_ACC_TYPE, T_ACC_TYPE_NAME, T_CUR, T_DESC, K_INA}, True)
                    Ls.Clear()
                    Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.Master, Permission.IMPT, UCase(Me.Name)) Then Exit Sub
            Dim Imp As New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_ACC, "account")
            Imp.Text = "Chart of Account"
            ' After a successful import the grid is reloaded, which also drops pending grid edits.
            If Imp.ShowDialog = DialogResult.OK Then Call Loading()
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.Master, Permission.EXP, UCase(Me.Name)) Then Exit Sub
            Dim Imp As New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_ACC, "account")
            Imp.Text = "Chart of Account"
            Imp.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The Delete key on the grid runs the menu delete, with its permission check and confirmation.
    ''' </summary>
    Public Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then Call M_DELETE.PerformClick()
    End Sub

    ''' <summary>
    ''' Keeps Ls at one entry per account code. A row with a new code is added. If a different row
    ''' object with the same code is already listed, cells 1 to 4 (name, type, type name, currency)
    ''' are copied into the listed row so the save sends the latest values; remark and inactive are
    ''' not copied. Those copies raise this event again for the listed row, which then matches
    ''' itself, so nothing more happens. Header indexes (-1) are ignored.
    ''' </summary>
    Public Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim Edited_Row As DataGridViewRow = Ls.Find(Function(r)
                                                            Return r.Cells(0).Value = DGV(0, e.RowIndex).Value
                                                        End Function)
            If IsNothing(Edited_Row) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf Edited_Row IsNot DGV.Rows(e.RowIndex) Then
                Dim Row As DataGridViewRow = DGV.Rows(e.RowIndex)
                With Edited_Row
                    .Cells(1).Value = Row.Cells(1).Value
                    .Cells(2).Value = Row.Cells(2).Value
                    .Cells(3).Value = Row.Cells(3).Value
                    .Cells(4).Value = Row.Cells(4).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    ''' <summary>
    ''' Example: on page 3, Previous sets the box to 2 and loads page 2. First does nothing when the
    ''' grid is already on page 1.
    ''' </summary>
    Public Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_L.Click, B_P.Click, B_N.Click, B_F.Click
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Call Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    ''' <summary>
    ''' A change of account type queries the types table on each change. The currency box is enabled
    ''' only for an active type that needs a currency; otherwise it is disabled and emptied. Edited
    ''' is set only when the changed control has focus, so values filled in by code while another
    ''' control has focus do not mark the form as edited.
    ''' </summary>
    Public Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_ACC_TYPE.TextChanged, T_CUR.TextChanged, T_DESC.TextChanged
        If sender Is T_ACC_TYPE Then
            Dim Res As DataTable = GetTable("dorvolio_mt_acc_type", "var_id, tin_currency", , {"var_id", "=", T_ACC_TYPE.Text.Trim, "AND", "tin_inactive", "=", 0, "AND", "tin_currency", "=", 1})
            If Res.Rows.Count > 0 Then
                EnableCtrl(True, T_CUR, B_CUR)
            Else
                EnableCtrl(False, T_CUR, B_CUR)
                T_CUR.Text = ""
            End If
        End If
        If sender.Focused Then Edited = True
    End Sub

    ''' <summary>
    ''' Same focus rule for the inactive check box.
    ''' </summary>
    Public Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub

    ''' <summary>
    ''' Yes saves first and cancels the close if Edited is still True, meaning validation stopped
    ''' the save or grid edits remain. No closes the form and discards the changes.
    ''' </summary>
    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Targets for the inline SHOW list: the header text boxes, or the type and currency cells of
    ''' the grid (the _DET members).
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ACC_TYPE = 0
        T_ACC_TYPE_DET = 1
        T_CUR = 2
        T_CUR_DET = 3
    End Enum

    ''' <summary>
    ''' Pins the form to the top of its container and applies the icon and menu overflow helpers.
    ''' </summary>
    Public Sub MT_ACC_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call MyIcon(Me)
        Me.Top = 0
        Call MyOverFlowMenuStrip(MAIN)
    End Sub

    ''' <summary>
    ''' Entering a cell sets the lookup state for that row. The currency column is editable and
    ''' shows the button only when the row's type is active and needs a currency, and every other
    ''' column shows the button. ReadOnly is set on the whole column, so it follows the row entered
    ''' last. The attachment indicator is refreshed for the row's code.
    ''' </summary>
    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            Dim DGV_Row As DataGridViewRow = DGV.Rows(e.RowIndex)
            If e.ColumnIndex = 4 Then
                Dim Cur As DataTable = GetTable("dorvolio_mt_acc_type", "var_id, tin_currency", , {"var_id", "=", NullOK(DGV_Row.Cells(2).Value), "AND", "tin_inactive", "=", 0, "AND", "tin_currency", "=", 1})
                If Cur.Rows.Count > 0 Then
                    DGV.ShowButton = True
                    DGV.Columns(e.ColumnIndex).ReadOnly = False
                Else
                    DGV.ShowButton = False
                    DGV.Columns(e.ColumnIndex).ReadOnly = True
                End If
            Else
                DGV.ShowButton = True
            End If
            Call MyAttachFile("MT_ACC\" & NullOK(DGV_Row.Cells(0).Value), , M_ATTACH)
        End If
    End Sub

End Class
