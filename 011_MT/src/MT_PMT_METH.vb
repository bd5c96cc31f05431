' Maintains the payment method master list in a paged grid, with input boxes for adding one new
' method and in-grid editing of existing ones. New entries typed into the boxes are inserted one
' by one. Edited grid rows are collected in Ls and written back together through the data adapter
' when Save is pressed with an empty code box. Edited tracks unsaved work from the boxes or grid,
' so New and closing the form can prompt to save first. A single click handler routes all toolbar
' commands, and each command checks its permission before acting.
Imports CustomClass.CustomModule
Imports CustomClass.CustomControl
Imports IE
Imports IE.SYS_IE
Imports CustomClass.CustomConnection
Imports MySql.Data.MySqlClient

Partial Public Class MT_PMT_METH
    ''' <summary>
    ''' Set by focused typing, by grid cell changes and by Duplicate, and read by New and
    ''' FormClosing to decide whether to offer saving.
    ''' </summary>
    Private Edited As Boolean
    ''' <summary>
    ''' Built once in the constructor for the payment method table with a var_id parameter; only
    ''' index 0 is used, to push grid edits back.
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Grid rows whose cells changed since the last load or save, keyed in practice by their code
    ''' in column 0; each is written as an update on save.
    ''' </summary>
    Private Ls As List(Of DataGridViewRow)
    Sub New()
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            Ls = New List(Of DataGridViewRow)
            ' Column 3 is listed as the check-box column, so Inactive shows as a tick, while code,
            ' description and remark are text.
            GridHeader(DGV, New String() {"Payment Method Code", "Description", "Remark", "Inactive"}, New Integer() {13, 25, 25, 6}, New String() {"Inactive"}, New ColumnType() {ColumnType.C}, Nothing)
            ' The code is the key used for updates, tracking and attachments, so it cannot be
            ' edited in place; a code change goes through Duplicate and a new insert.
            GridCellReadOnly(True, DGV, "Payment Method Code")
            Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_mt_pmt_meth"}, "MT_PMT_METH", New String() {"var_id = @var_id"}, Ds)
            Loading()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Exc, MSG_KEY.Err, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the grid through the dialog procedure, filtered by whatever is in the code box, and
    ''' discards all pending grid edits.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
        Pro_Param.Add(T_ID.Text.Trim())
        Pro_Param.Add("FALSE")
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
        Ls.Clear()
        Edited = False
    End Sub

    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress
        ' Enter runs the search with the typed code, then empties the box so a later Save is
        ' treated as a grid update rather than an insert.
        If e.KeyChar = Chr(13) Then
            Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the insert must be stopped; an empty code returns the default False, so
    ''' the grid-update path in Save goes on unchecked.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim = String.Empty Then Exit Function
        ' A code that already exists always blocks the insert.
        If Exist("dorvolio_mt_pmt_meth", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"payment method code", T_ID.Text.Trim}, True) Then T_ID.Focus() : Return True
        If T_NAME.Text.Trim = String.Empty Then Loading_Message(MSG_TYPE.War, MSG_KEY.Req) : T_NAME.Focus() : Return True
        ' A description used by another code only warns, and the user may still choose to save it.
        If Exist("dorvolio_mt_pmt_meth", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"payment method description", T_NAME.Text.Trim}, False) Then If MsgBox("The payment method description: '" & T_NAME.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this description?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then T_NAME.Focus() : Return True
    End Function
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_ATTACH.Click, M_CLOSE.Click, M_DELETE.Click, M_DUP.Click, M_EXPORT.Click, M_IMPORT.Click, M_NEW.Click, M_SAVE.Click
        If sender Is M_NEW Then
            ' MyPermission returns True when the action is refused, so each command leaves at once
            ' in that case.
            If MyPermission(FrmRep.User, Permission.Insert, UCase(Me.Name)) Then Exit Sub
            ' Commits a cell still being edited, so its CellValueChanged can set Edited before the
            ' check below.
            DGV.EndEdit()
            If Edited = True Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False
                        ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                        Ls.Clear()
                    Case Else
                        Exit Sub
                End Select
            Else
                ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                If T_ID.Text.Trim <> String.Empty Then
                    ' A filled code box means an insert, so insert rights are checked; an empty
                    ' box means a grid update.
                    If MyPermission(FrmRep.User, Permission.Insert, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.User, Permission.Update, UCase(Me.Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim <> String.Empty Then
                    InsertTable("dorvolio_mt_pmt_meth", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked, 1, 0))
                    MyLog(ModuleType.LocalAdvancePayment, ActionType.Insert, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Msg, MSG_KEY.Saved, "payment method", T_ID.Text.Trim)
                    ' Shows the new row at the end of the current page and scrolls to it without
                    ' reloading from the database.
                    DGV.Rows.Add(T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, K_INA.Checked)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount() - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Finds the first data row whose description is blank, so the user is sent
                        ' there before anything is written.
                        Dim EmptyCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim = String.Empty).Select(Function(r) r.Cells(1)).FirstOrDefault
                        If Not IsNothing(EmptyCell) Then Loading_Message(MSG_TYPE.War, MSG_KEY.Req) : DGV.CurrentCell = EmptyCell : DGV.Focus() : Exit Sub
                        ' Groups rows by lower-cased description, so "Cash" and "cash" count as
                        ' the same text; for example, two such rows form a group of 2 and trigger
                        ' the prompt.
                        Dim DupEntry = (From obj In DGV.Rows.Cast(Of DataGridViewRow)
                                        Where Not obj.IsNewRow
                                        Group By Name = New With {Key .ItemId = LCase(obj.Cells(1).Value)}
                                        Into NameGroup = Group
                                        Where NameGroup.Count > 1 And Name.ItemId <> String.Empty).FirstOrDefault
                        If Not IsNothing(DupEntry) Then
                            If MsgBox("The payment method description: '" & DupEntry.Name.ItemId & "' is already existed." & vbCrLf & "Do you want to continue to save this description?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                DGV.Focus()
                                ' Moves to the last row carrying the repeated description, which
                                ' is usually the one just typed.
                                DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) LCase(r.Cells(1).Value) = DupEntry.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault
                                Exit Sub
                            End If
                        End If
                        ' Rebuilds the adapter table from the tracked rows only. AcceptChanges
                        ' marks them unchanged, then SetModified turns each into an update, so the
                        ' command builder produces UPDATEs and no INSERTs. Three tracked rows give
                        ' three UPDATE statements.
                        Ds.Tables(0).Rows.Clear()
                        Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add(r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value))
                        Ds.Tables(0).AcceptChanges()
                        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
                        Dim Builder = New MySqlCommandBuilder(Da(0))
                        Da(0).Update(Ds.Tables(0))
                        Dim id = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                        MyLog(ModuleType.LocalAdvancePayment, ActionType.Update, String.Join(", ", id))
                        Loading_Message(MSG_TYPE.Msg, MSG_KEY.UPDATE_SUCCESS, "payment method", String.Join(", ", id))
                    End If
                End If
                ' After a grid save every tracked row is done; after an insert only the new last
                ' row is dropped, so grid edits still pending stay queued.
                If T_ID.Text.Trim = String.Empty Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                ' Leaves the form flagged as edited while grid changes remain unsaved after an
                ' insert.
                Edited = Ls.Count > 0
                ' When opened as a dialog, a completed save returns Yes to the caller.
                If Me.Modal Then Me.DialogResult = Windows.Forms.DialogResult.Yes
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Exc, MSG_KEY.Err, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.User, Permission.Insert, UCase(Me.Name)) Then Exit Sub
            ' Copies the current row into the boxes as a starting point for a new code; Edited is
            ' set by hand because the TextChanged handlers ignore text filled in by code.
            If Not IsNothing(DGV.CurrentCell) Then
                Dim CRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(CRow.Cells(0).Value)
                T_NAME.Text = NullOK(CRow.Cells(1).Value)
                T_DESC.Text = NullOK(CRow.Cells(2).Value)
                K_INA.Checked = ToBoolean(CRow.Cells(3).Value)
                T_ID.Focus()
                T_ID.SelectAll()
                Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If Not IsNothing(DGV.CurrentCell) Then
                Dim CRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(CRow) Then
                    ' Passes the table name and the row's code to the upload dialog, then
                    ' refreshes the attach button for that same code's folder.
                    Dim UploadFile As New MT_UPLOAD()
                    With UploadFile
                        .Param.Add("MT_PMT_METH")
                        .Param.Add(CRow.Cells(0).Value)
                        .ShowDialog()
                        .Dispose()
                        MyAttachFile("MT_PMT_METH\" & NullOK(CRow.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.User, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' Only the first selected row's code is checked for use elsewhere and deleted from
                ' the database.
                Dim ItemId As String = (From r As DataGridViewRow In DGV.SelectedRows Select NullOK(r.Cells(0).Value)).FirstOrDefault
                If SysInUsed("MT_PMT_METH", ItemId) Then Exit Sub
                If Loading_Message(MSG_TYPE.Que, MSG_KEY.Del, "payment method", ItemId) Then
                    DeleteTable("dorvolio_mt_pmt_meth", "var_id", "=", ItemId)
                    MyLog(ModuleType.LocalAdvancePayment, ActionType.Delete, ItemId)
                    Loading_Message(MSG_TYPE.Msg, MSG_KEY.DELETE_SUCCESS, "payment method", ItemId)
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, K_INA}, True)
                    Ls.Clear()
                    Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.User, Permission.Import, UCase(Me.Name)) Then Exit Sub
            Dim IE As New SYS_IE(IMP_EXP.Import, FORM_NAME.Master, "payment method")
            IE.Text = "Payment Method"
            ' The grid is reloaded only when the import dialog reports OK.
            If IE.ShowDialog() = Windows.Forms.DialogResult.OK Then Loading()
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.User, Permission.Export, UCase(Me.Name)) Then Exit Sub
            Dim IE As New SYS_IE(IMP_EXP.Export, FORM_NAME.Master, "payment method")
            IE.Text = "Payment Method"
            IE.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then
            M_DELETE.PerformClick()
        End If
    End Sub

    Sub GridView_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' RowIndex or ColumnIndex is -1 for header cells, which hold no data.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            ' Looks for a tracked row with the same code. A new code adds the live grid row
            ' itself, so its later edits show up with no copying.
            Dim Row = Ls.Find(Function(r) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(Row) Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf Row IsNot DGV.Rows(e.RowIndex) Then
                With DGV.Rows(e.RowIndex)
                    Row.Cells(1).Value = .Cells(1).Value
                    Row.Cells(2).Value = .Cells(2).Value
                    Row.Cells(3).Value = .Cells(3).Value
                End With
            End If
            Edited = True
        End If
    End Sub

    Sub GridView_Pagination_Click(sender As Object, e As System.EventArgs) Handles B_F.Click, B_L.Click, B_N.Click, B_P.Click
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        If sender Is B_F Then
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            ' Previous stops at page 1, and Next needs a positive page number to start from.
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            ' Only the last-page button reaches here.
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub

    Sub T_ID_TextChanged(sender As Object, e As System.EventArgs) Handles T_NAME.TextChanged, T_ID.TextChanged, T_DESC.TextChanged
        ' Only typing in a focused box counts as an edit, so ClearCtrl and Duplicate filling the
        ' boxes leave Edited unchanged.
        If sender.Focused Then Edited = True
    End Sub

    Sub K_INACTIVE_CheckedChanged(sender As Object, e As System.EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub

    Sub Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Commits an open cell edit, so a change still being typed is counted before the prompt.
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    'Undo canceling if save has problem.
                    If Edited = True Then e.Cancel = True
                ' Answering No lets the form close and drops the unsaved changes.
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub
    Sub MT_PMT_METH_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        ' Places the form at the top edge of the screen when it opens.
        Me.Top = 0
    End Sub

    Sub DGV_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        ' Each time a data row is entered, the attach button is updated to reflect that row's
        ' attachment folder.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            Dim Row = DGV.Rows(e.RowIndex)
            MyAttachFile("MT_PMT_METH\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
End Class
