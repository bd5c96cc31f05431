' Maintains customer zone records (code, name, remark, inactive flag) in a paged grid with a
' single-record entry panel. A code typed into the panel saves one new record through InsertTable.
' With an empty code, grid rows edited in place are written back together through the DataSet and
' adapter set up in the constructor. CellValueChanged collects edited rows in Ls, and the text,
' checkbox and grid handlers raise Edited. Save, New, Delete and FormClosing read or reset that
' flag. New, Save, Copy, Delete, Import and Export first pass a MyPermission check, which blocks
' the action when it returns True.
Imports CustomClass.CustomModule
Imports IE
Public Class MT_CUS_ZONE
#Region "Variable"
    ''' <summary>
    ''' Set when the user has unsaved changes in the panel or grid; New and FormClosing ask to save
    ''' while it is True.
    ''' </summary>
    Dim Edited As Boolean
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Grid rows edited since the last save, at most one per zone code, later copied into Ds for
    ''' the bulk update.
    ''' </summary>
    Dim Ls As List(Of DataGridViewRow)
#End Region
#Region "Constructor"
    ''' <summary>
    ''' The grid columns are defined before Loading fills the first page; Ls is created afterwards,
    ''' so it starts empty.
    ''' </summary>
    Sub New()
        InitializeComponent()
        Call GridHeader(DGV, {"Customer Zone Code", "Customer Zone Name", "Remark", "Inactive"}, {15, 25, 25, 6}, {"Inactive"}, {ColumnType.CHECKBOX}, Nothing)
        Call GridCellReadOnly(True, DGV, {"Customer Zone Code"})
        Da = MySqlDataAdapter({"dorvolio_mt_cus_zone"}, "MT_CUS_ZONE", {"var_id = @var_id"}, Ds)
        Call Loading()
        Ls = New List(Of DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Fills the grid from the stored procedure, passing the trimmed T_ID text as the search code
    ''' together with "FALSE".
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_ZONE"
        Pro_Param.Add(T_ID.Text.Trim)
        Pro_Param.Add("FALSE")
        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    ''' <summary>
    ''' Enter runs a search for the typed code and then empties the box, so the next Save is not
    ''' taken as an insert.
    ''' </summary>
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress
        If e.KeyChar = Chr(13) Then
            Call Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the save must stop, after focusing the field at fault; it checks only for
    ''' a new code. A name already used by another code only warns, and the save continues if the
    ''' user answers Yes.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim <> "" Then
            If Exist("dorvolio_mt_cus_zone", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"customer zone code", T_ID.Text.Trim}, True) Then
                T_ID.Focus() : Return True
            End If
            If T_NAME.Text.Trim = "" Then
                Loading_Message(MSG_TYPE.WARN, MSG_KEY.TEXT_EMPTY)
                T_NAME.Focus() : Return True
            End If
            If Exist("dorvolio_mt_cus_zone", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"customer zone name", T_NAME.Text.Trim}, False) Then
                If MsgBox("The customer zone name: '" & T_NAME.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    T_NAME.Focus() : Return True
                End If
            End If
        End If
        Return False
    End Function
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_ATTACH.Click, M_CLOSE.Click, M_DELETE.Click, M_DUP.Click, M_EXPORT.Click, M_IMPORT.Click, M_NEW.Click, M_SAVE.Click
        ' With unsaved edits the user may save first, discard (which clears the panel and Ls), or
        ' cancel and keep everything.
        If sender Is M_NEW Then
            If MyPermission(FrmRep.FrmSysRep, Permission.SAVE, UCase(Me.Name)) = True Then Exit Sub
            DGV.EndEdit()
            If Edited = True Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                    Case vbYes : M_SAVE.PerformClick()
                    Case vbNo : Edited = False : Call ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True) : Ls.Clear()
                    Case vbCancel : Exit Sub
                End Select
            Else
                Call ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True) : Ls.Clear()
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' A filled code box means a new record, which needs the SAVE permission; bulk grid
                ' editing needs INSERT.
                If T_ID.Text.Trim <> "" Then
                    If MyPermission(FrmRep.FrmSysRep, Permission.SAVE, UCase(Me.Name)) = True Then Exit Sub
                Else
                    If MyPermission(FrmRep.FrmSysRep, Permission.INSERT, UCase(Me.Name)) = True Then Exit Sub
                End If
                If Permission_Save() = True Then Exit Sub
                If T_ID.Text.Trim <> "" Then
                    InsertTable("dorvolio_mt_cus_zone", {"var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked, 1, 0)})
                    MyLog(ModuleType.MT_CUS_ZONE, ActionType.INSERT, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INFO, MSG_KEY.SAVE, {"customer zone", T_ID.Text.Trim})
                    ' The new record is appended to the visible grid and scrolled into view rather
                    ' than reloading the page.
                    DGV.Rows.Add({T_ID.Text.Trim, T_NAME.Text.Trim, T_DESC.Text.Trim, K_INA.Checked})
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0) : DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount - 1
                Else
                    ' Commits any cell still being edited so its value reaches Ls before it is
                    ' copied.
                    DGV.EndEdit()
                    If Ls.Count > 0 Then
                        ' Removes the page's loaded rows so only the rows in Ls are sent to the
                        ' database.
                        Ds.Tables(0).Rows.Clear()
                        Dim EmptyCell As DataGridViewCell
                        EmptyCell = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False And NullOK(r.Cells(1).Value).Trim = "" Select r.Cells(1)).FirstOrDefault
                        If IsNothing(EmptyCell) = False Then
                            Loading_Message(MSG_TYPE.WARN, MSG_KEY.TEXT_EMPTY)
                            DGV.CurrentCell = EmptyCell : DGV.Focus() : Exit Sub
                        Else
                            ' Groups the non-new grid rows by lower-cased name and takes the first
                            ' non-empty name that occurs more than once. For example, "North" and
                            ' "north" give key "north" with a count of 2, which raises the prompt.
                            Dim Query = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False Group By Name = New With {Key .ItemId = LCase(r.Cells(1).Value)} Into NameGroup = Group Where NameGroup.Count > 1 And Name.ItemId <> "").FirstOrDefault
                            If IsNothing(Query) = False Then
                                If MsgBox("The customer zone name: '" & Query.Name.ItemId & "' is already existed." & vbCrLf & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                                    ' On No, focuses the last grid row carrying the duplicated
                                    ' name.
                                    DGV.Focus() : DGV.CurrentCell = (From r As DataGridViewRow In DGV.Rows Where LCase(r.Cells(1).Value) = Query.Name.ItemId Select r.Cells(1)).LastOrDefault : Exit Sub
                                End If
                            End If
                            Ls.ForEach(Sub(r As DataGridViewRow) 'Implement Data
                                           Ds.Tables(0).Rows.Add({r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value})
                                       End Sub)
                            ' AcceptChanges followed by SetModified marks every copied row as
                            ' Modified rather than Added. The adapter therefore issues UPDATE
                            ' statements, built by the command builder from Da(0), for the
                            ' existing codes instead of INSERTs.
                            Ds.Tables(0).AcceptChanges()
                            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
                            Dim MySqlCommandBuilder As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                            Da(0).Update(Ds.Tables(0))
                            ' The edited codes, joined with ", ", go to both the log entry and the
                            ' confirmation message.
                            Dim Str = Ls.Select(Function(r) r.Cells(0).Value).ToArray
                            Call MyLog(ModuleType.MT_CUS_ZONE, ActionType.EDIT, String.Join(", ", Str))
                            Loading_Message(MSG_TYPE.INFO, MSG_KEY.EDIT, {"customer zone", String.Join(", ", Str)})
                        End If
                    End If
                End If
                ' After an insert, only the newly appended last grid row leaves Ls, so earlier
                ' grid edits stay pending. After a bulk save, Ls is emptied. Edited then reflects
                ' whatever is left in Ls.
                If T_ID.Text.Trim = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                Call ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True) : Edited = Ls.Count > 0
                ' When the form is open as a dialog, setting DialogResult closes it and reports
                ' the save to the caller.
                If Me.Modal = True Then Me.DialogResult = Windows.Forms.DialogResult.Yes
            Catch ex As Exception
                ' Leaves before Ls and Edited are reset, so the failed changes are still treated
                ' as unsaved.
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.COMMIT, {ex.Message}) : Exit Sub
            End Try
        ElseIf sender Is M_DUP Then 'Copy Button
            ' Copy loads the current grid row into the panel and selects the code, so a new code
            ' can be typed over it for insertion.
            If MyPermission(FrmRep.FrmSysRep, Permission.SAVE, UCase(Me.Name)) = True Then Exit Sub
            If IsNothing(DGV.CurrentCell) = False Then
                Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                T_ID.Text = NullOK(R.Cells(0).Value)
                T_NAME.Text = NullOK(R.Cells(1).Value)
                T_DESC.Text = NullOK(R.Cells(2).Value)
                K_INA.Checked = ToBoolean(R.Cells(3).Value)
                T_ID.Focus() : T_ID.SelectAll() : Edited = True
            End If
        ElseIf sender Is M_ATTACH Then
            If IsNothing(DGV.CurrentCell) = False Then
                Dim dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If IsNothing(dr) = False Then
                    ' Passes the module name and the row's code to the upload dialog. Afterwards
                    ' MyAttachFile is refreshed with the same folder-style key that CellEnter
                    ' uses.
                    Dim AttachForm As New MT_UPLOAD : With AttachForm
                        .Param.Add("MT_CUS_ZONE") : .Param.Add(dr.Cells(0).Value)
                        .ShowDialog() : MyAttachFile("MT_CUS_ZONE\" & NullOK(dr.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.FrmSysRep, Permission.DELETE, UCase(Me.Name)) = True Then Exit Sub
            If DGV.SelectedRows.Count > 0 Then
                ' The in-use check, database delete and log entry use the code of the first
                ' selected row. The grid then removes every selected row.
                Dim ZoneID As String = (From r As DataGridViewRow In DGV.SelectedRows Select r.Cells(0).Value).FirstOrDefault
                If SysInUsed("MT_CUS_ZONE", ZoneID) = True Then Exit Sub
                If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.CONFIRM_DELETE, {"customer zone", ZoneID}) Then
                    Call DeleteTable("dorvolio_mt_cus_zone", {"var_id", "=", ZoneID})
                    Call MyLog(ModuleType.MT_CUS_ZONE, ActionType.DELETE, ZoneID)
                    Loading_Message(MSG_TYPE.INFO, MSG_KEY.DELETE, {"customer zone", ZoneID})
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) DGV.Rows.Remove(r))
                    Call ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True) : Ls.Clear() : Edited = False
                End If
            End If
        ElseIf sender Is M_IMPORT Then 'Import Button
            If MyPermission(FrmRep.FrmSysRep, Permission.IMPORT, UCase(Me.Name)) = True Then Exit Sub
            ' The grid is reloaded only when the import dialog returns OK.
            Dim SYS_IE As New SYS_IE(SYS_IE.IMP_EXP.IMPORT, SYS_IE.FORM_NAME.CT_CUS_ZONE, "customer zone") : SYS_IE.Text = "Customer Zone"
            If SYS_IE.ShowDialog = Windows.Forms.DialogResult.OK Then Call Loading()
        ElseIf sender Is M_EXPORT Then 'Export Button
            If MyPermission(FrmRep.FrmSysRep, Permission.EXPORT, UCase(Me.Name)) = True Then Exit Sub
            Dim SYS_IE As New SYS_IE(SYS_IE.IMP_EXP.EXPORT, SYS_IE.FORM_NAME.CT_CUS_ZONE, "customer zone") : SYS_IE.Text = "Customer Zone" : SYS_IE.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the Delete menu item, so the same permission and
        ' confirmation steps apply.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Skips header cells, where the row or column index is -1.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then 'Set status row
            ' Rows are matched by code in column 0. A different row object with the same code gets
            ' the name, remark and inactive values copied into the row already held in Ls, so each
            ' code is saved once.
            Dim Found = Ls.Find(Function(r) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(Found) = True Then
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf Found IsNot DGV.Rows(e.RowIndex) Then
                With DGV.Rows(e.RowIndex)
                    Found.Cells(1).Value = .Cells(1).Value
                    Found.Cells(2).Value = .Cells(2).Value
                    Found.Cells(3).Value = .Cells(3).Value
                End With
            End If
            Edited = True
        End If
    End Sub
    Sub GridView_Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_F.Click, B_L.Click, B_N.Click, B_P.Click
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        If sender Is B_F Then
            ' First, Previous and Next write the new page number into T_Page before fetching. Next
            ' advances only from a positive page, and the final branch serves the Last button.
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
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    Sub T_ID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_NAME.TextChanged, T_DESC.TextChanged, T_ID.TextChanged
        ' Only changes made while the control has focus count as user edits. Values set in code,
        ' such as by ClearCtrl, leave Edited unchanged.
        If sender.Focused Then Edited = True
    End Sub
    Sub K_INACTIVE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                ' Saving from the close prompt keeps the form open if Edited is still True
                ' afterwards, for example when validation stopped the save or it failed.
                Case vbYes : M_SAVE.PerformClick() : If Edited = True Then e.Cancel = True
                Case vbNo
                Case vbCancel : e.Cancel = True
            End Select
        End If
    End Sub
    Sub MT_CUS_ZONE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MyIcon(Me)
        ' Docks the form to the top of the screen when it loads.
        Me.Top = 0
        Call MyOverFlowMenuStrip(MAIN)
    End Sub
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim r As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Updates the attachment indicator on M_ATTACH for the zone whose row was entered.
            MyAttachFile("MT_CUS_ZONE\" & NullOK(r.Cells(0).Value), "", M_ATTACH)
        End If
    End Sub
#End Region
End Class
