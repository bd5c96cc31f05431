' Maintains currency master records in a grid-backed form that has two save paths. A single
' currency typed into the entry fields is inserted and appended to the grid. Cells edited directly
' in the grid are collected in Ls and written back in one adapter update. The Edited flag links
' the menu, text-change, cell-change and closing handlers, so New and Close can offer to save
' first. Currency Format is never typed: its cell button opens a small embedded list, and the
' chosen value is tracked like any other grid edit.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Public Class MT_CUR

    ''' <summary>
    ''' True while there are unsaved changes; New and form closing ask to save only when it is set.
    ''' </summary>
    Dim Edited As Boolean

    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet

    ''' <summary>
    ''' Grid rows edited since the last save, one entry per currency code, filled by
    ''' GridView_CellValueChanged and read by the grid-save path.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)

    Public Sub New()
        InitializeComponent()

        ' Keeps the grid's attached cell button in a WithEvents field so MyButton_Click can handle
        ' its clicks.
        BTN_GRID = Me.DGV.att_Button ' For Table Type

        GridHeader(DGV, {"Currency Code", "Currency Name", "Symbol", "Remark", "Currency Format", "Inactive"}, {10, 25, 6, 25, 12, 6}, {"Inactive"}, {ColumnType.CheckBox}, Nothing)

        ' Code is read-only because Ls matches edited rows by the code cell, and the format can
        ' only be set through the popup list.
        GridCellReadOnly(True, DGV, {"Currency Code", "Currency Format"})

        With DGV
            ' Index 4 is the Currency Format column in the header order above, so only that column
            ' shows the cell button.
            .ShowButtonIndex = {4}
        End With

        ' Da(0) and Ds.Tables(0) are the adapter and table pair that the grid-save path rebuilds
        ' and updates.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_cur"}, "MT_CUR", {"var_id = @var_id"}, Ds)

        Loading()

        Ls = New List(Of DataGridViewRow)

    End Sub

    Sub Loading()
        Param = New List(Of Object)

        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
        With Pro_Param
            .Add(T_ID.Text.Trim) : .Add("FALSE")
        End With

        ' The search parameters are set on Pro_Param just before this call, so the grid loads with
        ' the current code filter.
        Pagination_GridView(Me.DGV, Me.T_Page, Me.L_Page, 2, 0)
    End Sub

    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        ' Only Enter (character 13) starts a search.
        If Not e.KeyChar = Chr(13) Then Exit Sub

        Loading()
        ' Cleared after loading so the box does not keep a code, because Save takes the
        ' single-record path whenever T_ID is not blank.
        T_ID.Clear()
    End Sub

    ''' <summary>
    ''' Returns True to block the save. The checks run only when a code is entered; grid saves skip
    ''' them. A code that already exists stops the save, while a name used by another code only asks
    ''' the user.
    ''' </summary>
    Function Permission_Save() As Boolean
        If Not T_ID.Text.Trim = "" Then
            If Exist("dorvolio_mt_cur", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"currency code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            ElseIf T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.Saving_Validation)
                T_NAME.Focus()
                Return True
            End If

            ' The "var_id <> code" condition keeps the record's own name out of the duplicate-name
            ' check.
            If Exist("dorvolio_mt_cur", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"currency name", T_NAME.Text.Trim}, False) Then
                If MsgBox("The currency name: '" & T_NAME.Text.Trim & "' is already existed." _
                               & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    T_NAME.Focus()
                    Return True
                End If
            End If

            If InvalidComboBox(C_TYPE, {"Currency Format"}) Then
                Return True
            End If
        End If
        Return False
    End Function

    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_DUP.Click, M_DELETE.Click, M_NEW.Click, M_SAVE.Click, M_IMPORT.Click, M_EXPORT.Click, M_CLOSE.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' MyPermission returning True means the action is not allowed, so the handler stops.
            ' Each action below follows the same pattern.
            If MyPermission(FrmRep.MT, Permission.Add, UCase(Me.Name)) Then Exit Sub
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.No
                        Edited = False
                        ClearCtrl({T_ID, T_NAME, T_SYMBOL, T_DESC, K_INA}, True)
                        Ls.Clear()
                        C_TYPE.SelectedIndex = -1
                    Case MsgBoxResult.Yes
                        ' After a Yes, the save clears the entry fields itself.
                        M_SAVE.PerformClick()
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_SYMBOL, T_DESC, K_INA}, True)
                Ls.Clear()
                C_TYPE.SelectedIndex = -1
            End If
        ElseIf sender Is M_SAVE Then
            Try

                If MyPermission(FrmRep.MT, Permission.Edit, UCase(Me.Name)) Then Exit Sub

                If Permission_Save() Then Exit Sub

                ' Grid edits tracked before a new currency is added stay pending for the next save.
                Dim Pending As Boolean = Not T_ID.Text.Trim = "" AndAlso Ls.Count > 0

                ' *** Update Individual Data ***
                If Not T_ID.Text.Trim = "" Then
                    ' The check box is stored as 1 or 0 in tin_inactive.
                    InsertTable("dorvolio_mt_cur", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_symbol", T_SYMBOL.Text.Trim, "var_desc", T_DESC.Text.Trim _
                                                   , "var_type", C_TYPE.SelectedItem _
                                                   , "tin_inactive", If(K_INA.Checked, 1, 0)})

                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_CUR_DEC", {"P1", T_ID.Text.Trim})

                    MyLog(ModuleType.Cur, ActionType.Add, T_ID.Text.Trim)

                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Saving_Information, {"currency", T_ID.Text.Trim})

                    With DGV
                        ' The new row is added straight to the grid rather than reloaded, and the
                        ' cell values follow the column order of the grid header.
                        .Rows.Add({T_ID.Text.Trim, T_NAME.Text.Trim, T_SYMBOL.Text.Trim, T_DESC.Text.Trim _
                                        , C_TYPE.SelectedItem,
                                      K_INA.Checked})

                        ' Selects and scrolls to the appended row so the user sees the record just
                        ' saved.
                        .CurrentCell = DGV.Rows(.RowCount - 1).Cells(0)
                        .FirstDisplayedScrollingRowIndex = .RowCount - 1
                    End With

                Else ' *** Update Grid View Data ***
                    ' EndEdit commits a cell still being edited, which raises CellValueChanged so
                    ' Ls includes that last change.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' The table is emptied and refilled with only the tracked rows, so the
                        ' update covers just those currencies.
                        Ds.Tables(0).Rows.Clear()

                        ' Finds the first row with a blank name. The save stops there and focuses
                        ' that cell.
                        Dim c = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = "" Select r.Cells(1)).FirstOrDefault
                        If Not IsNothing(c) Then
                            Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.Saving_Validation)
                            DGV.CurrentCell = c : DGV.Focus() : Exit Sub
                        End If

                        ' Names are grouped case-insensitively, so "Euro" and "euro" form a group
                        ' of 2 and trigger the prompt. Blank names are left out of the grouping.
                        Dim GR_NAME = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow).AsEnumerable Where Not r.IsNewRow Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(GR_NAME) Then
                            If MsgBox("The currency name: '" & GR_NAME.Name.ItemId & "' is already existed." _
                                           & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No _
                                           Then DGV.Focus() : DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows Where LCase(r.Cells(1).Value) = GR_NAME.Name.ItemId Select r.Cells(1)).LastOrDefault : Exit Sub
                        End If

                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add({r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value}))
                        ' AcceptChanges marks the added rows as Unchanged, and SetModified then
                        ' marks every row Modified. The adapter therefore sends updates for
                        ' existing records instead of inserts.
                        Ds.Tables(0).AcceptChanges()

                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())

                        ' The command builder generates the adapter's commands from its select,
                        ' which Update then uses for the Modified rows.
                        Dim MYCMD = New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))

                        ' The codes of the tracked rows, joined with commas, are used for the log
                        ' entry and the confirmation message.
                        Dim OBJ() = (From r In Ls Select r.Cells(0).Value).ToArray

                        MyLog(ModuleType.Cur, ActionType.Edit, String.Join(", ", OBJ))

                        Loading_Message(MSG_TYPE.Information, MSG_KEY.Updating_Information, {"currency", String.Join(", ", OBJ)})
                    End If
                End If

                ClearCtrl({T_ID, T_NAME, T_SYMBOL, T_DESC, K_INA}, True)
                ' When edits are pending, Ls and Edited stay set so the next save or the closing
                ' prompt still covers them.
                If Not Pending Then Ls.Clear()
                C_TYPE.SelectedIndex = -1

                Edited = Pending

            Catch Ex As Exception
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, {Ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.MT, Permission.Add, UCase(Me.Name)) Then Exit Sub

            If Not IsNothing(DGV.CurrentCell) Then
                ' Copies the current grid row into the entry fields. The copied code must be
                ' changed before saving, or the existence check in Permission_Save blocks it.
                With DGV.Rows(DGV.CurrentCell.RowIndex)
                    T_ID.Text = NullOK(.Cells(0).Value)
                    T_NAME.Text = NullOK(.Cells(1).Value)
                    T_SYMBOL.Text = NullOK(.Cells(2).Value)
                    T_DESC.Text = NullOK(.Cells(3).Value)
                    C_TYPE.SelectedItem = NullOK(.Cells(4).Value)
                    K_INA.Checked = ToBoolean(.Cells(5).Value)
                End With

                T_ID.Focus()

                ' Set explicitly because the fields are filled from code, not typed, so the
                ' focus-based change handlers do not fire.
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(Me.DGV.CurrentCell) Then
                Dim ROW As DataGridViewRow = Me.DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(ROW) Then
                    With New MT_UPLOAD()
                        ' The upload dialog receives the module name and the currency code.
                        ' MyAttachFile is then called for "MT_CUR\code" so M_ATTACH reflects any
                        ' files added.
                        .Param.Add("MT_CUR") : .Param.Add(CStr(ROW.Cells(0).Value)) : .ShowDialog()

                        MyAttachFile("MT_CUR\" & NullOK(ROW.Cells(0).Value), "", Me.M_ATTACH)
                        .Dispose()
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.MT, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' The usage check and the database deletes use the code of the first selected row
                ' only.
                Dim ID As String = (From r As DataGridViewRow In DGV.SelectedRows Select NullOK(r.Cells(0).Value)).FirstOrDefault
                If SysInUsed("MT_CUR", ID) Then Exit Sub

                If Loading_Message(MSG_TYPE.Warning, MSG_KEY.Delete_Confirmation, {"currency", ID}) Then
                    ' The currency, its rates and its dorvolio_sys_decimal rows are removed by the same
                    ' code, one table after another.
                    DeleteTable("dorvolio_mt_cur", {"var_id", "=", ID}) : DeleteTable("dorvolio_mt_cur_rate", {"var_id", "=", ID}) : DeleteTable("dorvolio_sys_decimal", {"var_id", "=", ID})
                    MyLog(ModuleType.Cur, ActionType.Delete, ID)

                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Deleted_Information, {"currency", ID})

                    ' The selection is copied to a list first, because removing rows while
                    ' enumerating SelectedRows would change the collection being looped over.
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))

                    ClearCtrl({T_ID, T_NAME, T_SYMBOL, T_DESC, K_INA}, True)
                    Ls.Clear()
                    C_TYPE.SelectedIndex = -1
                    Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.MT, Permission.Import, UCase(Me.Name)) Then Exit Sub
            Dim F As IE.SYS_IE : F = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.MT_CUR, "currency") : F.Text = "Currency"
            If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The grid is reloaded only when the import dialog returns OK.
                Loading()
            End If
            F.Dispose()
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.MT, Permission.Export, UCase(Me.Name)) Then Exit Sub
            Dim F As IE.SYS_IE : F = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.MT_CUR, "currency") : F.Text = "Currency"
            F.ShowDialog()
            F.Dispose()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_N.Click, B_P.Click, B_L.Click
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        If sender Is B_F Then
            ' First page loads only when the page is not already 1, and Previous only when above
            ' 1, so the page never drops below 1.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(Me.DGV, Me.T_Page, Me.L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(Me.DGV, Me.T_Page, Me.L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(Me.DGV, Me.T_Page, Me.L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        Else
            ' Any other sender is the Last button, which passes the current page number.
            Pagination_GridView(Me.DGV, Me.T_Page, Me.L_Page, 4, CInt(Val(T_Page.Text)))
        End If
    End Sub

    Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header cells (index -1) are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            ' Rows are matched by code. If a different row object has the same code (for example,
            ' after the grid is reloaded or paged), its values are copied into the tracked row, so
            ' Ls keeps one up-to-date entry per currency.
            Dim ROW = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(ROW) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf ROW IsNot DGV.Rows(e.RowIndex) Then
                Dim CUR_ROW As DataGridViewRow = DGV.Rows(e.RowIndex)
                With ROW
                    .Cells(1).Value = CUR_ROW.Cells(1).Value
                    .Cells(2).Value = CUR_ROW.Cells(2).Value
                    .Cells(3).Value = CUR_ROW.Cells(3).Value
                    .Cells(4).Value = CUR_ROW.Cells(4).Value
                    .Cells(5).Value = CUR_ROW.Cells(5).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_DESC.TextChanged, T_NAME.TextChanged, T_SYMBOL.TextChanged
        ' Only typing in a focused box counts as an edit, so ClearCtrl and the Duplicate fill do
        ' not set Edited.
        If sender.Focused Then Edited = True
    End Sub

    Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub

    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    ' Edited remains True if the save stops at a check, fails, or leaves grid
                    ' edits pending. In that case closing is cancelled, and the user's changes
                    ' stay on screen.
                    M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private WithEvents BTN_GRID As Button

    Enum CTRL_KEYPRESS
        T_TYPE
    End Enum
    ''' <summary>
    ''' Records which popup is open, so the popup's pick and close handlers know which cell to
    ''' write.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS

    Sub MyButton_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        ' Indexing DGV.CurrentCell with no current cell throws, and the Catch reports it as a
        ' message.
        Try
            Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Currency Format"
                    Dim F As CustomClass.SHOW = New CustomClass.SHOW
                    ' The popup is a non-top-level form added to this form's controls, so it
                    ' floats over the grid inside the window.
                    F.TopLevel = False : F.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    With F
                        Dim GRID As CustomClass.CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                        AddHandler .FormClosing, AddressOf Temp_Form_Closing
                        AddHandler GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick : AddHandler GRID.KeyDown, AddressOf Temp_GridView_KeyDown

                        Dim DT As New DataTable

                        With DT
                            .Columns.Add("Currency Format", GetType(String))

                            ' The two format choices offered in the popup.
                            .Rows.Add({"Home To Foreign"}) : .Rows.Add({"Foreign To Home"})
                        End With

                        .Pro_DT = DT : .Pro_ProcedureName = NullOK(ROW.Cells("Currency Format").Value)
                        CTRL = CTRL_KEYPRESS.T_TYPE
                        With F
                            Me.Controls.Add(F)
                            '---Define Size And Location For Temporary Form---'
                            Dim RECT As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                            ' The popup is three rows tall. For a cell in the lower half of the
                            ' grid, it opens above the cell: with Y 300, grid height 400 and row
                            ' height 20, it starts at Y 240 plus DGV.Top. Otherwise it opens just
                            ' below the cell.
                            If RECT.Y > Me.DGV.Height / 2 Then
                                .Size = New System.Drawing.Size(RECT.Width, RECT.Height * 3) : .Location = New System.Drawing.Point(RECT.X + DGV.Left, RECT.Y - RECT.Height * 3 + DGV.Top)
                            Else
                                .Size = New System.Drawing.Size(RECT.Width, RECT.Height * 3) : .Location = New System.Drawing.Point(RECT.X + DGV.Left, RECT.Y + RECT.Height - 1 + DGV.Top)
                            End If

                            .BringToFront() : .Show() : .DGV.Focus()

                            ' With no rows, the popup closes and a message is shown. With exactly
                            ' one row, that row is picked at once.
                            Select Case .DGV.RowCount
                                Case 0
                                    .Close()
                                    Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.No_Data)
                                Case 1
                                    DoubleClick_KeyPress(GRID)
                            End Select

                            ' Returning here skips the EndEdit and Select after the Select Case
                            ' while the popup is open.
                            Return
                        End With
                    End With
            End Select

            DGV.EndEdit() : DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, {ex.Message})
        End Try
    End Sub

    '--- *** Handle ALtGrid Temporary Key *** ---'
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : DoubleClick_KeyPress(sender)
        End Select
    End Sub

    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_TYPE
        End Select

        ' Focus goes back to the main grid whenever the popup closes, whether by a pick or
        ' otherwise.
        DGV.Focus() : DGV.Select()
    End Sub

    Sub DoubleClick_KeyPress(sender As Object)
        ' Finds the popup among this form's controls by the name "SHOW".
        Dim F As Form = TryCast(Controls("SHOW"), Form)
        Dim GRID As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If GRID.SelectedRows.Count > 0 Then
            Dim R As DataGridViewRow = GRID.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_TYPE
                    With DGV.Rows(DGV.CurrentCell.RowIndex)
                        ' Writing the cell raises CellValueChanged, so the new format is added to
                        ' Ls and marks the form as edited.
                        .Cells("Currency Format").Value = R.Cells(0).Value
                    End With

                    F.Close()
            End Select
        End If
    End Sub
    Sub MT_CUR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me) : MyOverFlowMenuStrip(MAIN)
    End Sub

    ''' <summary>
    ''' Each cell entered refreshes M_ATTACH for that row's currency code, using the same path as
    ''' the Attach action.
    ''' </summary>
    Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim ROW As DataGridViewRow = Me.DGV.Rows(e.RowIndex)
            MyAttachFile("MT_CUR\" & NullOK(ROW.Cells(0).Value), "", Me.M_ATTACH)
        End If
    End Sub
End Class
