Imports CustomClass.CustomModule
''' <summary>
''' Maintains locations (dorvolio_mt_loc). A code typed in T_ID saves one new location from the
''' boxes; an empty T_ID saves the grid rows edited since the last grid save (Ls). Shown modally as
''' the "add new" of a location lookup, a save closes it with Yes and the new code in the current
''' row.
''' One location is the default of the POS sale window: marking one clears the mark of the others.
''' </summary>
Public Class MT_LOC
    Private Edited As Boolean
    Private Ls As New List(Of DataGridViewRow)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' The grid columns are addressed by index: 0 code, 1 name, 2 remark, 3 default, 4 inactive.
        GridHeader(DGV, {"Location Code", "Location Name", "Remark", "Default", "Inactive"}, {10, 25, 25, 6, 6}, {"Default", "Inactive"}, {ColumnType.CHECKBOX, ColumnType.CHECKBOX}, Nothing)
        GridCellReadOnly(True, DGV, {"Location Code"})
        Loading()
    End Sub

    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub

    ''' <summary>Enter reloads the grid using the typed code as the filter, then clears the box.</summary>
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = Chr(13) Then
            Loading()
            T_ID.Clear()
        End If
    End Sub

    ''' <summary>True stops the save: an existing code, or a new code without a name.</summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("dorvolio_mt_loc", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"location", T_ID.Text.Trim}, True) Then
                T_ID.Focus() : Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.WAR, MSG_KEY.Please_Insert_Field_Format, "Location Name")
                T_NAME.Focus() : Return True
            End If
        ElseIf (From r As DataGridViewRow In Ls Where NullOK(r.Cells(1).Value).Trim = "").Any Then
            Loading_Message(MSG_TYPE.WAR, MSG_KEY.Please_Insert_Field_Format, "Location Name")
            Return True
        End If
        Return False
    End Function

    Public Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_POS.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.SYSTEM, Permission.INSERT_PERMIT, UCase(Me.Name)) Then Exit Sub
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes : M_SAVE.PerformClick()
                    Case MsgBoxResult.No : Edited = False
                    Case Else : Exit Sub
                End Select
            End If
            ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_DEF, K_INA}, True) : Ls.Clear()
            T_ID.Focus()
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled code box is a new record (insert right), an empty one the grid edits
                ' (update right).
                If MyPermission(FrmRep.SYSTEM, If(T_ID.Text.Trim <> "", Permission.INSERT_PERMIT, Permission.UPDATE_PERMIT), UCase(Me.Name)) Then Exit Sub
                DGV.EndEdit()
                If Permission_Save() Then Exit Sub
                ' Grid edits kept when a new code is saved; MyDefault and Rows.Add add others to Ls.
                Dim Pending As New List(Of DataGridViewRow)(Ls)
                If T_ID.Text.Trim <> "" Then
                    InsertTable("dorvolio_mt_loc", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_default", If(K_DEF.Checked, 1, 0), "tin_inactive", If(K_INA.Checked, 1, 0))
                    If K_DEF.Checked Then MyDefault(T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.YES, MSG_KEY.IS_INSERTED, "location", T_ID.Text.Trim)
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, K_DEF.Checked, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                ElseIf Ls.Count > 0 Then
                    Ls.ForEach(Sub(r) UpdateTable("dorvolio_mt_loc", {"var_id", "=", r.Cells(0).Value}, "var_name", NullOK(r.Cells(1).Value).Trim, "var_desc", NullOK(r.Cells(2).Value).Trim, "tin_default", If(ToBoolean(r.Cells(3).Value), 1, 0), "tin_inactive", If(ToBoolean(r.Cells(4).Value), 1, 0)))
                    Dim Def As DataGridViewRow = Ls.LastOrDefault(Function(r) ToBoolean(r.Cells(3).Value))
                    If Def IsNot Nothing Then MyDefault(NullOK(Def.Cells(0).Value))
                    Loading_Message(MSG_TYPE.YES, MSG_KEY.IS_UPDATED, "location", String.Join(", ", Ls.Select(Function(r) NullOK(r.Cells(0).Value))))
                End If
                If T_ID.Text.Trim = "" Then Ls.Clear() Else Ls = Pending
                ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_DEF, K_INA}, True) : Edited = Ls.Count > 0
                ' When shown modally, a successful save closes the dialog with Yes.
                If Me.Modal Then Me.DialogResult = DialogResult.Yes
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.CANNOT_SAVE, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.SYSTEM, Permission.INSERT_PERMIT, UCase(Me.Name)) Then Exit Sub
            If DGV.CurrentCell IsNot Nothing Then
                Dim Row = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(Row.Cells(0).Value)
                T_NAME.Text = NullOK(Row.Cells(1).Value)
                T_DESC.Text = NullOK(Row.Cells(2).Value)
                K_DEF.Checked = False
                K_INA.Checked = ToBoolean(Row.Cells(4).Value)
                T_ID.Focus() : T_ID.SelectAll() : Edited = True
            End If
        ElseIf sender Is M_POS Then
            ' The POS accounts and overrides of the current location.
            If DGV.CurrentCell IsNot Nothing Then
                With New MT_LOC_POS_DEF_SET
                    .T_ID.Text = NullOK(DGV.Rows(DGV.CurrentCell.RowIndex).Cells(0).Value)
                    .T_NAME.Text = NullOK(DGV.Rows(DGV.CurrentCell.RowIndex).Cells(1).Value)
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                End With
            End If
        ElseIf sender Is M_ATTACH Then
            If DGV.CurrentCell IsNot Nothing Then
                Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                With New MT_UPLOAD
                    .Param.Add("MT_LOC")
                    .Param.Add(NullOK(Row.Cells(0).Value))
                    .ShowDialog()
                End With
                MyAttachFile("MT_LOC\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.SYSTEM, Permission.DELETE_PERMIT, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                Dim ID As String = NullOK(DGV.SelectedRows(0).Cells(0).Value)
                ' A price code still in use is never deleted.
                If SysInUsed("MT_LOC", ID) Then Exit Sub
                If Loading_Message(MSG_TYPE.DEL, MSG_KEY.CONFIRM_DELETE, "location", ID) Then
                    DeleteTable("dorvolio_mt_loc", "var_id", "=", ID)
                    Loading_Message(MSG_TYPE.YES, MSG_KEY.IS_DELETED, "location", ID)
                    DGV.Rows.Remove(DGV.SelectedRows(0))
                    ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_DEF, K_INA}, True) : Ls.Clear() : Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.SYSTEM, Permission.IMPORT_PERMIT, UCase(Me.Name)) Then Exit Sub
            Dim IEForm = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.Location, "location")
            IEForm.Text = "Location"
            If IEForm.ShowDialog = DialogResult.OK Then Loading()
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.SYSTEM, Permission.EXPORT_PERMIT, UCase(Me.Name)) Then Exit Sub
            Dim IEForm = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.Location, "location")
            IEForm.Text = "Location"
            IEForm.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Makes ID the only default POS location and clears the mark of the other rows shown.
    ''' </summary>
    Sub MyDefault(ByVal ID As String)
        UpdateTable("dorvolio_mt_loc", {"var_id", "<>", ID}, "tin_default", 0)
        For Each r As DataGridViewRow In DGV.Rows
            If NullOK(r.Cells(0).Value) <> ID Then r.Cells(3).Value = False
        Next
    End Sub

    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            If Not Ls.Contains(DGV.Rows(e.RowIndex)) Then Ls.Add(DGV.Rows(e.RowIndex))
            Edited = True
        End If
    End Sub

    Public Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_N.Click, B_P.Click, B_L.Click
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        If sender Is B_F Then
            Pagination_GridView(DGV, T_Page, L_Page, 3, 1)
        ElseIf sender Is B_P Then
            Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text) - 1)
        ElseIf sender Is B_N Then
            Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text) + 1)
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_NAME.TextChanged, T_DESC.TextChanged, T_ID.TextChanged, K_INA.CheckedChanged, K_DEF.CheckedChanged
        ' Only user-focused changes count, so code-driven fills do not mark the form as edited.
        If sender.Focused Then Edited = True
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

    Public Sub MT_LOC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Me.Top = 0
        MyOverFlowMenuStrip(Me.MAIN)
    End Sub

    Public Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 Then MyAttachFile("MT_LOC\" & NullOK(DGV.Rows(e.RowIndex).Cells(0).Value), "", M_ATTACH)
    End Sub
End Class
