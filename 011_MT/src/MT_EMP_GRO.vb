' Maintains employee group master records in the dorvolio_mt_emp_gro table through a paged grid
' and a set of entry boxes. Saving with a code typed in T_ID inserts one new record. Saving with
' T_ID blank writes the grid rows edited in place, which GridView_CellValueChanged collects in Ls,
' as a batch through the data adapter Da. The Edited flag is set by the change handlers and is
' read by New and by FormClosing, which offer to save before discarding work. Loading refills the
' grid from a stored procedure, filtered by T_ID.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports IE
Public Class MT_EMP_GRO
    ''' <summary>
    ''' Set only by user actions. Save (unless grid edits remain unsaved), delete and the "No" answer
    ''' on New reset it.
    ''' </summary>
    Dim Edited As Boolean
    Dim Da As MySql.Data.MySqlClient.MySqlDataAdapter()
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited in place, found by their code in column 0. Cleared after every save of the
    ''' grid edits, delete or New.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
    Public Sub New()
        InitializeComponent()
        ' The code column is made read-only because Ls identifies each edited row by this code,
        ' and the batch update writes rows back by it.
        GridHeader(DGV, {"Employee Group Code", "Employee Group Name", "Remark", "Inactive"},
                     {13, 25, 25, 6}, {"Inactive"}, {ColumnType.CheckBox}, Nothing)
        GridCellReadOnly(True, DGV, {"Employee Group Code"})
        ' Only Da(0) and Ds.Tables(0) are used later, by the grid batch save.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_emp_gro"}, "MT_EMP_GRO", {"var_id = @var_id"}, Ds)
        Call Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Resets the shared procedure name and arguments before Pagination_GridView fills DGV, so this
    ''' must run before any paging button is used.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP_GRO"
        ' The trimmed code box is passed as the first procedure argument, so Enter in T_ID reloads
        ' the grid filtered by that text.
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = (ChrW(Keys.Return)) Then
            Call Loading()
            ' The box is cleared after the reload, so the next Save takes the grid update path
            ' rather than the insert path.
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True to block the save. Checks run only when a code is entered, because the grid
    ''' update path has its own checks.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            ' An existing code stops the save outright, with focus returned to T_ID.
            If Exist("dorvolio_mt_emp_gro", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"employee group code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.Warning, MSG_KEY.Leave_blank)
                T_NAME.Focus()
                Return True
            ElseIf Exist("dorvolio_mt_emp_gro", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"employee group name", T_NAME.Text.Trim}, False) Then
                If MsgBox("The employee group name: '" & T_NAME.Text.Trim & "' is already existed." & _
                          vbCrLf & "Do you want to continue to save this name?", 36 + 256, AppMsg) = vbNo Then
                    T_NAME.Focus()
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_CLOSE.Click, M_DELETE.Click, M_NEW.Click, M_SAVE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' New requires Save permission before anything is cleared.
            If MyPermission(FrmRep.None, Permission.Save, UCase(Name)) Then Exit Sub
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case vbYes
                        ' On Yes, the Save handler also clears the boxes if it succeeds. If Save
                        ' aborts, the entered values stay in the boxes.
                        Call M_SAVE.PerformClick()
                    Case vbNo
                        Edited = False
                        ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                        Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                If T_ID.Text.Trim <> "" Then
                    ' The permission checked depends on the path: a typed code (insert) needs
                    ' Save, and a blank code (grid update) needs Add.
                    If MyPermission(FrmRep.None, Permission.Save, UCase(Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.None, Permission.Add, UCase(Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    Call InsertTable("dorvolio_mt_emp_gro", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", IIf(K_INA.Checked = True, 1, 0)})
                    Call MyLog(ModuleType.MT_EMP_GRO, ActionType.Add, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE.Save, MSG_KEY.Save, {"employee group", T_ID.Text.Trim})
                    ' The new record is appended to the grid directly, without a reload, and
                    ' scrolled into view.
                    DGV.Rows.Add(New Object() {T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, K_INA.Checked})
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    DGV.EndEdit()
                    ' With nothing tracked in Ls and a blank code, the save writes nothing but
                    ' still clears the boxes below.
                    If Ls.Count > 0 Then
                        ' Every non-new grid row is checked for a blank name, not only the edited
                        ' ones. The first blank name cell gets focus.
                        Dim EmptyName = (From rw As DataGridViewRow In DGV.Rows Where Not rw.IsNewRow And NullOK(rw.Cells(1).Value).Trim = "" Select rw.Cells(1)).FirstOrDefault
                        If Not IsNothing(EmptyName) Then
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Leave_blank)
                            DGV.CurrentCell = EmptyName
                            DGV.Focus()
                            Exit Sub
                        End If
                        ' Rows are grouped by lowercased name, ignoring blanks, so "Staff" and
                        ' "staff" count as duplicates. The first group with more than one row is
                        ' reported.
                        Dim DuplicatName = (From rw As DataGridViewRow In DGV.Rows Where Not rw.IsNewRow Group rw By Name = New With {Key .ItemId = LCase(rw.Cells(1).Value)} Into NameGroup = Group Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(DuplicatName) Then
                            If MsgBox("The employee group name: '" & DuplicatName.Name.ItemId & "' is already existed." & _
                                      vbCrLf & "Do you want to continue to save this name?", 36 + 256, AppMsg) = vbNo Then
                                DGV.Focus()
                                ' Focus moves to the last row carrying the duplicated name.
                                DGV.CurrentCell = (From rw As DataGridViewRow In DGV.Rows Where LCase(rw.Cells(1).Value) = DuplicatName.Name.ItemId Select rw.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If
                        ' The table is rebuilt from the tracked rows only. AcceptChanges and
                        ' SetModified make each row Modified rather than Added, so Update sends
                        ' updates instead of inserts. Two tracked rows, G01 and G02, give two
                        ' updates.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(New Object() {r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value}))
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
                        ' The command builder attached to Da(0) supplies the update command that
                        ' Update needs.
                        Dim cb As New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        ' The edited codes are joined for the log and message, for example "G01,
                        ' G02".
                        Dim Param = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        Call MyLog(ModuleType.MT_EMP_GRO, ActionType.Edit, String.Join(", ", Param))
                        Call Loading_Message(MSG_TYPE.Save, MSG_KEY.Update, {"employee group", String.Join(", ", Param)})
                    End If
                End If
                ' After a grid save, Ls is emptied. After an insert, only the appended last row is
                ' dropped, so earlier pending grid edits stay tracked and Edited remains True.
                If T_ID.Text.Trim = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                Call ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                Edited = Ls.Count > 0
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Error_Message, {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            ' Copies the current row into the boxes, so the user can change the code and save it
            ' as a new record. Edited is set because the text was not entered by focused typing.
            If MyPermission(FrmRep.None, Permission.Save, UCase(Name)) Then Exit Sub
            If Not IsNothing(DGV.CurrentCell) Then
                Dim iRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(iRow.Cells(0).Value)
                T_NAME.Text = NullOK(iRow.Cells(1).Value)
                T_DESC.Text = NullOK(iRow.Cells(2).Value)
                K_INA.Checked = ToBoolean(iRow.Cells(3).Value)
                T_ID.Focus()
                T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim iRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(iRow) Then
                    Dim FrmUpload As New MT_UPLOAD
                    With FrmUpload
                        .Param.Add("MT_EMP_GRO")
                        .Param.Add(CStr(iRow.Cells(0).Value))
                        .ShowDialog()
                        ' Runs after the upload dialog closes, refreshing M_ATTACH for the row's
                        ' folder "MT_EMP_GRO\<code>". The same call is made in DGV_CellEnter.
                        MyAttachFile("MT_EMP_GRO\" & NullOK(iRow.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            Try
                If MyPermission(FrmRep.None, Permission.Delete, UCase(Name)) Then Exit Sub
                If DGV.SelectedRows.Count > 0 Then
                    ' The code checked for use, confirmed and deleted in the table is the first
                    ' entry of SelectedRows. If SysInUsed returns True, nothing is deleted.
                    Dim DeleteName = (From rw As DataGridViewRow In DGV.SelectedRows Select NullOK(rw.Cells(0).Value)).FirstOrDefault
                    If SysInUsed("MT_EMP_GRO", DeleteName) = True Then Exit Sub
                    If Loading_Message(MSG_TYPE.Question, MSG_KEY.Are_you_sure_delete, {"employee group", DeleteName}) Then
                        Call DeleteTable("dorvolio_mt_emp_gro", {"var_id", "=", DeleteName})
                        Call MyLog(ModuleType.MT_EMP_GRO, ActionType.Delete, DeleteName)
                        Call Loading_Message(MSG_TYPE.Save, MSG_KEY.Delete, {"employee group", DeleteName})
                        ' All selected rows are removed from the grid after the table delete.
                        DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                        Call ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                        Ls.Clear()
                        Edited = False
                    End If
                End If
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Error_Message, MSG_KEY.Error_Message, {ex.Message})
            End Try
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.None, Permission.Import, UCase(Name)) Then Exit Sub
            Dim IMP_FRM As New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_EMP_GRO, "employee group")
            With IMP_FRM
                .Text = "Employee Group"
                ' The grid is reloaded only when the import dialog returns OK. Export leaves the
                ' grid as it is.
                If .ShowDialog() = DialogResult.OK Then
                    Loading()
                End If
            End With
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.None, Permission.Export, UCase(Name)) Then Exit Sub
            Dim EXP_FRM As New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_EMP_GRO, "employee group")
            With EXP_FRM
                .Text = "Employee Group"
                .ShowDialog()
            End With
        ElseIf sender Is M_CLOSE Then
            Call Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Each button changes T_Page before calling Pagination_GridView. For example, page "3" with
    ''' B_P becomes "2". B_F acts only when not already on page 1, B_P only above page 1, and B_L is
    ''' the final branch.
    ''' </summary>
    Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_L.Click, B_N.Click, B_P.Click
        Param.Item(0) = T_ID.Text.Trim
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = (1)
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Call Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        Else
            Call Pagination_GridView(DGV, T_Page, L_Page, 4, CInt(Val(T_Page.Text)))
        End If
    End Sub
    Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header cells, which have index -1, are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Looks up the edited row in Ls by its code in column 0. An untracked row is added. If
            ' a different row object already holds that code, the new name, remark and inactive
            ' values are copied into the tracked row, so the batch save writes them.
            Dim iRow = Ls.Find(Function(r) r.Cells(0).Value = DGV(0, e.RowIndex).Value)
            If IsNothing(iRow) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf iRow IsNot DGV.Rows(e.RowIndex) Then
                Dim s_Row = DGV.Rows(e.RowIndex)
                With iRow
                    .Cells(1).Value = NullOK(s_Row.Cells(1).Value)
                    .Cells(2).Value = NullOK(s_Row.Cells(2).Value)
                    .Cells(3).Value = ToBoolean(s_Row.Cells(3).Value)
                End With
            End If
            Edited = True
        End If
    End Sub
    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the full delete path, including the permission check and
        ' confirmation.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    Sub T_ID_TextChanged(sender As Object, e As EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
        ' Only changes typed into a focused box count, so clearing or filling the boxes in code
        ' does not mark the form as edited.
        If sender.Focused = True Then
            Edited = True
        End If
    End Sub
    Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused = True Then
            Edited = True
        End If
    End Sub
    Sub Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' EndEdit commits a cell still being edited, which fires CellValueChanged, so that change
        ' is included in Edited before the prompt.
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    Call M_SAVE.PerformClick()
                    ' If the save aborted or grid edits remain, Edited stays True and the form
                    ' stays open.
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub
    Sub MT_EMP_GRO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Applies the form icon and sets up the overflow behaviour of the MAIN menu strip.
        Call MyIcon(Me)
        Call MyOverFlowMenuStrip(MAIN)
    End Sub
    Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim iRow As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Entering any cell refreshes M_ATTACH for that row's code.
            MyAttachFile("MT_EMP_GRO\" & NullOK(iRow.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
End Class
