' Maintains position master records through two routes: the entry boxes insert one new code, and
' the paged grid edits existing rows in place. MS_SAVE_Click picks the route from T_ID. A
' non-empty code runs Permission_Save and then InsertTable. An empty code writes back the grid
' rows that GridView_CellValueChanged has gathered in Ls. Edited records unsaved work, and the New
' button and form closing both check it before anything is thrown away.
Imports CustomClass.CustomModule

Public Class MT_POS
    ''' <summary>
    ''' Set by focused typing, Duplicate and grid cell changes; after a save it is recomputed from
    ''' Ls, so grid edits still pending keep it True.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Adapters built in New over dorvolio_mt_pos; only Da(0) is used, as the target of the
    ''' grid-save Update.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    ''' <summary>
    ''' Filled by the adapter factory; its first table is the staging table the grid save empties
    ''' and refills from Ls.
    ''' </summary>
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last grid save, one per code.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With DGV
            Dim HeaderName() As String = {"Position Code", "Position Name", "Position Name (S.L)", "Remark", "Inactive"}
            Dim HeaderSize() As Integer = {10, 25, 25, 25, 6}
            Dim HeaderDefaultValueRow() As String = {"Inactive"}
            Dim HeaderDefaultValueColumnType() As ColumnType = {CustomClass.CustomModule.ColumnType.CheckBox}
            GridHeader(DGV, HeaderName, HeaderSize, HeaderDefaultValueRow, HeaderDefaultValueColumnType, Nothing)
            ' Codes are keys, so the grid save can match rows by code and never changes one.
            GridCellReadOnly(True, DGV, {"Position Code"})
        End With

        ' The var_id = @var_id filter is passed so the generated commands work per code.
        Da = MySqlDataAdapter({"dorvolio_mt_pos"}, "MT_POS", {"var_id = @var_id"}, Ds)

        Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub

    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_POS"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        ' Mode 2 at page 0 is the initial fill; the page buttons use modes 3 and 4.
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        ' Loading reads T_ID before the box is cleared, so the grid filters by the code just
        ' typed.
        If e.KeyChar = Chr(13) Then Loading() : T_ID.Clear()
    End Sub
    ''' <summary>
    ''' Returns True to block the save and False to let it go on; only the insert route (non-empty
    ''' code) is checked.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            ' A code that already exists stops the save outright, while a duplicate name below
            ' only asks.
            If Exist("dorvolio_mt_pos", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"position code", T_ID.Text.Trim}, True) = True Then T_ID.Focus() : Return True
            If T_NAME.Text.Trim = "" Then Loading_Message(3, 16) : T_NAME.Focus() : Return True

            ' The name is compared against other codes only, and the No default keeps an
            ' accidental duplicate from being saved.
            If Exist("dorvolio_mt_pos", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"position name", T_NAME.Text.Trim}, False) = True Then
                If MsgBox("The position name: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then T_NAME.Focus() : Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' One handler for every menu button, told apart by sender; each MyPermission call returning
    ''' True means the user lacks that right.
    ''' </summary>
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click, MS_CLOSE.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.PERMISSION_TRANSACTION, Permission.FORM_ADD, UCase(Me.Name)) Then Exit Sub
            ' Commits a cell still being edited, so its change reaches CellValueChanged and Edited
            ' before the prompt.
            DGV.EndEdit()
            If Edited = True Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        ' The save clears the boxes itself on success.
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False
                        ' Only the boxes and the pending list are reset; values already typed into
                        ' grid cells stay on screen.
                        ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                        Ls.Clear()
                    Case Else : Exit Sub
                End Select
            Else
                ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                Ls.Clear()
            End If

        ElseIf sender Is M_SAVE Then
            Try
                If T_ID.Text.Trim <> "" Then
                    ' A typed code means a new record, so the add right is needed; an empty code
                    ' means grid editing, which needs the edit right.
                    If MyPermission(FrmRep.PERMISSION_TRANSACTION, Permission.FORM_ADD, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.PERMISSION_TRANSACTION, Permission.FORM_EDIT, UCase(Me.Name)) Then Exit Sub
                End If

                If Permission_Save() = True Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    InsertTable("dorvolio_mt_pos", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_addr", T_ADDR.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked = True, 1, 0))
                    MyLog(ModuleType.MT_POS, ActionType.INSERT, T_ID.Text.Trim)
                    Loading_Message(1, 0, "position", T_ID.Text.Trim)
                    ' The new row is appended to the current page without reloading, then selected
                    ' and scrolled into view.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_ADDR.Text.Trim, T_DESC.Text.Trim, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Every visible row is checked, not just edited ones, and the first with a
                        ' blank name gets focus.
                        Dim EmptyCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.IsNewRow = False And NullOK(r.Cells(1).Value).Trim = "").Select(Function(r) r.Cells(1)).FirstOrDefault
                        If Not IsNothing(EmptyCell) Then Loading_Message(3, 16) : DGV.CurrentCell = EmptyCell : DGV.Focus() : Exit Sub

                        ' Names are grouped case-insensitively over the whole grid page, so
                        ' "Clerk" and "clerk" count as duplicates; blank names are left out of the
                        ' grouping.
                        Dim DupGroup = (From r In DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable()
                                 Where r.IsNewRow = False
                                 Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group
                                 Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(DupGroup) Then
                            ' On No, focus goes to the last row carrying the duplicated name.
                            If MsgBox("The position name: '" & DupGroup.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then DGV.Focus() : DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) LCase(r.Cells(1).Value) = DupGroup.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault : Exit Sub
                        End If

                        ' The staging table is rebuilt from Ls alone, so only rows edited since
                        ' the last grid save are sent.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value))
                        ' AcceptChanges turns the added rows into Unchanged ones; SetModified then
                        ' marks them Modified, so the command builder issues UPDATE statements
                        ' keyed by code rather than INSERTs.
                        Ds.Tables(0).AcceptChanges()

                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
                        Dim cb = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        Dim Codes = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        MyLog(ModuleType.MT_POS, ActionType.UPDATE, String.Join(", ", Codes))
                        Loading_Message(1, 2, "position", String.Join(", ", Codes))
                    End If
                End If
                ' After an insert, only the row just appended is dropped from Ls, so grid edits
                ' made earlier stay pending.
                If T_ID.Text.Trim = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                ' If the save ran the insert route, pending grid edits keep the form flagged as
                ' unsaved.
                Edited = Ls.Count > 0
            Catch ex As Exception
                Loading_Message(0, 9, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.PERMISSION_TRANSACTION, Permission.FORM_ADD, UCase(Me.Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                With DGV.Rows(DGV.CurrentCell.RowIndex)
                    ' Copies the selected row into the boxes with the code selected, so the user
                    ' only has to type a new code before saving.
                    T_ID.Text = NullOK(.Cells(0).Value)
                    T_NAME.Text = NullOK(.Cells(1).Value)
                    T_ADDR.Text = NullOK(.Cells(2).Value)
                    T_DESC.Text = NullOK(.Cells(3).Value)
                    K_INA.Checked = ToBoolean(.Cells(4).Value)
                    T_ID.Focus()
                    T_ID.SelectAll()
                    Edited = True
                End With
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim row2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If IsNothing(row2) = False Then
                    With New MT_UPLOAD
                        .Param.Add("MT_POS")
                        .Param.Add(row2.Cells(0).Value)
                        .ShowDialog()
                        ' Refreshes the attachment indicator after the upload dialog closes, using
                        ' the folder named after the code.
                        MyAttachFile("MT_POS\" + NullOK(row2.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.PERMISSION_TRANSACTION, Permission.FORM_DELETE, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Only the code of the first selected row is checked for use, confirmed and
                ' deleted in the table.
                Dim ID As String = DGV.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) NullOK(r.Cells(0).Value)).FirstOrDefault
                If SysInUsed("MT_POS", ID) Then Exit Sub
                If Loading_Message(2, 5, "position", ID) Then
                    DeleteTable("dorvolio_mt_pos", "var_id", "=", ID)
                    MyLog(ModuleType.MT_POS, ActionType.DELETE, ID)
                    Loading_Message(1, 1, "position", ID)
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl(New Control() {T_ID, T_NAME, T_ADDR, T_DESC, K_INA}, True)
                    ' All pending grid edits are discarded along with the deleted row.
                    Ls.Clear()
                    Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.PERMISSION_TRANSACTION, Permission.FORM_IMPORT, UCase(Me.Name)) Then Exit Sub
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.MT_POS, "position")
                .Text = "Position"
                ' Reloads only when the import dialog reports OK.
                If .ShowDialog = DialogResult.OK Then Loading()
            End With
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.PERMISSION_TRANSACTION, Permission.FORM_EXPORT, UCase(Me.Name)) Then Exit Sub
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.MT_POS, "position")
                .Text = "Position"
                .ShowDialog()
            End With
        ElseIf sender Is MS_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    ''' <summary>
    ''' Keeps Ls at one entry per code. Header cells (index -1) are ignored.
    ''' </summary>
    Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Rows are matched by code value, not by object, because a reloaded page creates new
            ' row objects for the same codes.
            Dim r = Ls.Find(Function(r2) r2.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)

            If IsNothing(r) = True Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf r IsNot DGV.Rows(e.RowIndex) Then
                Dim Row As DataGridViewRow = DGV.Rows(e.RowIndex)
                With r
                    .Cells(1).Value = Row.Cells(1).Value
                    .Cells(2).Value = Row.Cells(2).Value
                    .Cells(3).Value = Row.Cells(3).Value
                    .Cells(4).Value = Row.Cells(4).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_L.Click, B_N.Click
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then T_Page.Text = 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
        ElseIf sender Is B_P Then
            ' From page 3, the text becomes 2 and page 2 is requested; Previous does nothing on
            ' page 1.
            If Val(T_Page.Text) > 1 Then T_Page.Text = Val(T_Page.Text) - 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
        ElseIf sender Is B_N Then
            ' Next runs only when the page box holds a positive number.
            If Val(T_Page.Text) > 0 Then T_Page.Text = Val(T_Page.Text) + 1 : Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
        Else
            ' Last page, asked for with mode 4.
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_ADDR.TextChanged, T_DESC.TextChanged
        ' Only focused typing counts, so programmatic changes from ClearCtrl or Duplicate do not
        ' flag the form.
        If sender.Focused Then Edited = True
    End Sub
    Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Sub Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                ' If the save was blocked or failed, or grid edits are still pending, Edited stays
                ' True and closing is cancelled.
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : If Edited = True Then e.Cancel = True
                ' Choosing No falls through and closes without saving.
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub
    Sub MT_POS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
    End Sub
    Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Row As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Updates the attachment indicator for each row the user enters, using the same
            ' code-based folder as the Attach button.
            MyAttachFile("MT_POS\" + NullOK(Row.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub

End Class
