' Lets the user maintain item classes stored in dorvolio_mt_cla, either by adding one class
' through the T_ID, T_NAME, T_DESC and K_INA inputs or by editing rows directly in the paged grid
' DGV. Loading fills the grid through a stored procedure, and GridView_CellValueChanged records
' each edited grid row in Ls. The single MS_SAVE_Click handler routes every toolbar button. For
' M_SAVE, a filled class code inserts one record, while an empty code writes every row in Ls back
' through the data adapter. Edited is set by user typing, grid edits and M_DUP, and both M_NEW and
' form closing consult it before discarding work.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
''' <summary>
''' Maintains item classes. Edited tracks unsaved changes, and Ls holds the grid rows changed since
''' the grid edits were last saved.
''' </summary>
Public Class MT_CLA
    ''' <summary>
    ''' True while there is work the user has not saved; after a save it is recomputed as Ls.Count
    ''' &gt; 0.
    ''' </summary>
    Private Edited As Boolean
    ''' <summary>
    ''' Only Da(0) is used, and only by the grid save, which pairs it with Ds.Tables(0).
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Holds the grid row objects themselves, one entry per class code, so a save reads the current
    ''' cell values at that moment.
    ''' </summary>
    Private Ls As List(Of DataGridViewRow)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        '=========== create datagridview's column ===========
        GridHeader(DGV, New String() {"Class Code", "Class Name", "Remark", "Inactive"}, New Integer() {10, 25, 25, 6}, New String() {"Inactive"}, New ColumnType() {ColumnType.CHECKBOX}, Nothing)
        '=========== create column can edit only ============
        GridCellReadOnly(True, DGV, New String() {"Class Code"})
        ' Builds the adapter over dorvolio_mt_cla with the var_id = @var_id filter, giving it Ds;
        ' the grid save later works through Ds.Tables(0).
        Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_mt_cla"}, "MT_CLA", New String() {"var_id = @var_id"}, Ds)
        Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub

    ''' <summary>
    ''' Reloads the grid from DORVOLIO_PRO_DIALOG_MT_CLA, passing the trimmed T_ID text as the first
    ''' procedure parameter, so an empty box lists classes without a code filter.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub

    ''' <summary>
    ''' Pressing Enter (character 13) in the code box runs Loading with the typed code as the
    ''' search, then clears the box.
    ''' </summary>
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = Chr(13) Then
            Loading()
            T_ID.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the single-record save must stop. A blank code skips every check, because
    ''' that save path writes grid edits instead.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            ' Stops the save when the typed code already exists in dorvolio_mt_cla.
            If Exist("dorvolio_mt_cla", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"class code", T_ID.Text.Trim}, True) = True Then
                T_ID.Focus() : Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(CustomClass.CustomModule.MSG_TYPE.WAR, CustomClass.CustomModule.MSG_KEY.NOT_OK, New String() {})
                T_NAME.Focus() : Return True
            End If
            ' Looks for another class with the same name but a different code. A duplicate name
            ' only warns, and DefaultButton2 makes No the default answer, which cancels the save.
            If Exist("dorvolio_mt_cla", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"class name", T_NAME.Text.Trim}, False) = True Then
                If MsgBox("The class name: '" & T_NAME.Text.Trim & "' is already existed." & ControlChars.NewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    T_NAME.Focus() : Return True
                End If
            End If
        End If
        Return False
    End Function

    Public Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' A True result from MyPermission stops the action; the same pattern guards each
            ' button below.
            If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.SYSTEM, CustomClass.CustomModule.Permission.INSERT_PERMIT, UCase(Me.Name)) = True Then : Exit Sub : End If
            DGV.EndEdit()
            If Edited = True Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes : M_SAVE.PerformClick()
                    ' Choosing No discards the pending grid edits in Ls together with the input
                    ' boxes.
                    Case MsgBoxResult.No : Edited = False : ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Ls.Clear()
                    Case Else : Exit Sub
                End Select
            Else
                ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled code means inserting a new class and requires the insert permit; an
                ' empty code means saving grid edits and requires the update permit.
                If T_ID.Text.Trim <> "" Then
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.SYSTEM, CustomClass.CustomModule.Permission.INSERT_PERMIT, UCase(Me.Name)) = True Then : Exit Sub : End If
                Else
                    If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.SYSTEM, CustomClass.CustomModule.Permission.UPDATE_PERMIT, UCase(Me.Name)) = True Then : Exit Sub : End If
                End If
                If Permission_Save() = True Then : Exit Sub : End If
                If T_ID.Text.Trim <> "" Then
                    InsertTable("dorvolio_mt_cla", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", IIf(K_INA.Checked, 1, 0))
                    MyLog(ModuleType.MT_CLA, CustomClass.CustomModule.ActionType.INSERT, T_ID.Text.Trim)
                    Loading_Message(CustomClass.CustomModule.MSG_TYPE.YES, CustomClass.CustomModule.MSG_KEY.IS_INSERTED, New String() {"class", T_ID.Text.Trim})
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, K_INA.Checked)
                    ' Selects and scrolls to the appended row, which is the last one, at index
                    ' RowCount - 1.
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' EndEdit commits the cell being edited, so its value change reaches Ls before
                    ' the save reads it.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' The table is emptied before the checks, so it holds only rows from Ls
                        ' when the adapter runs.
                        Ds.Tables(0).Rows.Clear()
                        ' Finds the first real row whose name is blank after trimming; such a row
                        ' blocks the save and receives the focus.
                        Dim EmptyCell = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False And NullOK(r.Cells(1).Value).Trim = "" Select r.Cells(1)).FirstOrDefault
                        If Not IsNothing(EmptyCell) Then
                            Loading_Message(CustomClass.CustomModule.MSG_TYPE.WAR, CustomClass.CustomModule.MSG_KEY.NOT_OK, New String() {})
                            DGV.CurrentCell = EmptyCell : DGV.Focus() : Exit Sub
                        End If
                        ' Groups rows by lower-cased name. For example, "Wood" and "wood" form the
                        ' group "wood" with a count of 2, which triggers the warning; blank names
                        ' are never reported.
                        Dim CheckName = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False Group r By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                        If Not IsNothing(CheckName) Then
                            If MsgBox("The class name: '" & CheckName.Name.ItemId & "' is already existed." & ControlChars.NewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                ' On No, focuses the last row carrying that name, which is usually
                                ' the one just edited.
                                DGV.Focus() : DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows Where LCase(r.Cells(1).Value) = CheckName.Name.ItemId Select r.Cells(1)).LastOrDefault : Exit Sub
                            End If
                        End If
                        Ls.ForEach(Sub(r As DataGridViewRow) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value))
                        ' AcceptChanges marks the rows as unchanged, and SetModified then marks
                        ' every one as modified, so Update issues UPDATE statements through the
                        ' command builder instead of INSERTs.
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) r.SetModified())
                        Dim CMB = New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        ' Collects the saved class codes, for example "A1, B2", for the log entry
                        ' and the success message.
                        Dim List = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        MyLog(ModuleType.MT_CLA, CustomClass.CustomModule.ActionType.UPDATE, String.Join(", ", List))
                        Loading_Message(CustomClass.CustomModule.MSG_TYPE.YES, CustomClass.CustomModule.MSG_KEY.IS_UPDATED, New String() {"class", String.Join(", ", List)})
                    End If
                End If
                ' After an insert, only the appended row leaves Ls, so an insert is not resent as
                ' a grid edit. Earlier pending grid edits stay, and Edited stays True while any
                ' remain.
                If T_ID.Text.Trim = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Edited = Ls.Count > 0
                ' When the form is shown modally, a successful save closes it with a Yes result.
                If Me.Modal Then : Me.DialogResult = Windows.Forms.DialogResult.Yes : End If
            Catch ex As Exception
                Loading_Message(CustomClass.CustomModule.MSG_TYPE.ERR, CustomClass.CustomModule.MSG_KEY.CANNOT_SAVE, New String() {ex.Message})
            End Try
        ElseIf sender Is M_DUP Then
            If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.SYSTEM, CustomClass.CustomModule.Permission.INSERT_PERMIT, UCase(Me.Name)) = True Then : Exit Sub : End If
            If IsNothing(DGV.CurrentCell) = False Then
                Dim Row = DGV.Rows(DGV.CurrentCell.RowIndex)
                ' Copies the current row into the inputs for a new record. The user must change
                ' the code, or Permission_Save rejects it as existing.
                T_ID.Text = NullOK(Row.Cells(0).Value)
                T_NAME.Text = NullOK(Row.Cells(1).Value)
                T_DESC.Text = NullOK(Row.Cells(2).Value)
                K_INA.Checked = ToBoolean(Row.Cells(3).Value)
                T_ID.Focus() : T_ID.SelectAll() : Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If IsNothing(DGV.CurrentCell) = False Then
                Dim row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(row) Then
                    Dim Attach = New MT_UPLOAD
                    With Attach
                        .Param.Add("MT_CLA")
                        .Param.Add(row.Cells(0).Value)
                        .ShowDialog()
                        ' After the upload dialog closes, MyAttachFile runs again with the key
                        ' MT_CLA\<code> and M_ATTACH, the same call DGV_CellEnter makes.
                        MyAttachFile("MT_CLA\" & NullOK(row.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.SYSTEM, CustomClass.CustomModule.Permission.DELETE_PERMIT, UCase(Me.Name)) = True Then : Exit Sub : End If
            If DGV.SelectedRows.Count > 0 Then
                ' The code is taken from the first selected row, and SysInUsed may stop the delete
                ' before the confirmation prompt appears.
                Dim ID As String = CType((From Row As DataGridViewRow In DGV.SelectedRows Select Row.Cells(0).Value).FirstOrDefault, String)
                If SysInUsed("MT_CLA", ID) = True Then : Exit Sub : End If
                If Loading_Message(CustomClass.CustomModule.MSG_TYPE.DEL, CustomClass.CustomModule.MSG_KEY.CONFIRM_DELETE, New String() {"class", ID}) = True Then
                    DeleteTable("dorvolio_mt_cla", "var_id", "=", ID)
                    MyLog(ModuleType.MT_CLA, CustomClass.CustomModule.ActionType.DELETE, ID)
                    Loading_Message(CustomClass.CustomModule.MSG_TYPE.YES, CustomClass.CustomModule.MSG_KEY.IS_DELETED, New String() {"class", ID})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList().ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True) : Ls.Clear() : Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.SYSTEM, CustomClass.CustomModule.Permission.IMPORT_PERMIT, UCase(Me.Name)) = True Then : Exit Sub : End If
            Dim IEForm = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.CLASS, "class")
            IEForm.Text = "Class"
            ' The grid reloads only when the import dialog returns OK.
            If IEForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Loading()
            End If
        ElseIf sender Is M_EXPORT Then
            If CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.SYSTEM, CustomClass.CustomModule.Permission.EXPORT_PERMIT, UCase(Me.Name)) = True Then : Exit Sub : End If
            Dim IEForm = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.CLASS, "class")
            IEForm.Text = "Class"
            IEForm.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through M_DELETE, so it gets the same permission check, in-use check
        ' and confirmation.
        If e.KeyCode = Keys.Delete Then : M_DELETE.PerformClick() : End If
    End Sub

    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Looks up a pending row by class code. When another row object has the same code, its
            ' values are copied into the row already held, so Ls keeps one entry per code with the
            ' latest values.
            Dim Row = Ls.Find(Function(r) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(Row) Then : Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf Row IsNot DGV.Rows(e.RowIndex) Then : With DGV.Rows(e.RowIndex) : Row.Cells(1).Value = .Cells(1).Value : Row.Cells(2).Value = .Cells(2).Value : Row.Cells(3).Value = .Cells(3).Value : End With : End If
            Edited = True
        End If
    End Sub

    Public Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_F.Click, B_N.Click, B_P.Click, B_L.Click
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        If sender Is B_F Then
            ' Moves to the first page only when not already on it.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            ' Next is allowed only when the page box holds a positive number.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_NAME.TextChanged, T_DESC.TextChanged, T_ID.TextChanged
        ' The Focused test means only user typing marks the form as edited, not values set by
        ' ClearCtrl or M_DUP.
        If sender.Focused Then : Edited = True : End If
    End Sub

    Sub K_INACTIVE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then : Edited = True : End If
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                ' If Edited is still True after the save, because a check stopped it or grid edits
                ' remain, the close is cancelled.
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : If Edited = True Then : e.Cancel = True : End If
                Case MsgBoxResult.Cancel : e.Cancel = True : Exit Sub
            End Select
        End If
    End Sub

    Public Sub MT_CLA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' Places the form at the top edge of the screen.
        Me.Top = 0
        MyOverFlowMenuStrip(Me.MAIN)
    End Sub

    Public Sub DGV_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim row As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Runs on every cell entry, so MyAttachFile receives the key MT_CLA\<code> for the row
            ' now current.
            MyAttachFile("MT_CLA\" & NullOK(row.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
End Class
