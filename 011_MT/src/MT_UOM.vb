' Maintains the unit-of-measure master table through a form. A paged grid lists the records, text
' boxes enter a new one, and one menu handler runs new, save, duplicate, attach, delete, import,
' export and close. New records go in through the text boxes and InsertTable. Grid edits are
' collected in Ls by the cell-change handler and written back in one batch through the data
' adapter built in the constructor. The new and closing paths check the Edited flag before asking
' to save, and the save path recomputes it from Ls. Saving with a code in T_ID inserts a new
' record; with an empty code, save writes the grid edits.
Imports CustomClass.CustomModule

Public Class MT_UOM
    ''' <summary>
    ''' True while the text boxes or grid hold unsaved changes. After a save it becomes whether any
    ''' grid edits are still left in Ls.
    ''' </summary>
    Dim Edited As Boolean
    ''' <summary>
    ''' Da(0) and Ds.Tables(0) back the batch update of grid edits; the adapter is built over the
    ''' UOM table, filtered on var_id.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter, Ds As DataSet
    Dim Ls As List(Of DataGridViewRow)
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        With DGV
            ' Four grid columns with relative widths, and Inactive is a check box column. The code
            ' column is made read-only next, which matters because the cell-change handler matches
            ' rows by that code.
            Call GridHeader(DGV, {"UOM Code", "UOM Name", "Remark", "Inactive"}, {10, 25, 25, 6}, {"Inactive"}, {ColumnType._CheckBoxColumn}, Nothing)
            Call GridCellReadOnly(True, DGV, {"UOM Code"})
        End With
        '------------------------------------------------------------------------------------------------------------------------------
        Da = MySqlDataAdapter({"dorvolio_mt_uom"}, "MT_UOM", {"var_id = @var_id"}, Ds)
        '------------------------------------------------------------------------------------------------------------------------------
        Call Loading()
        ' Ls collects references to grid rows edited since the last grid save or clear.
        Ls = New List(Of DataGridViewRow)
    End Sub
    ''' <summary>
    ''' Reloads the grid from the dialog procedure, filtering on the code typed in T_ID with the all
    ''' flag set to FALSE, and shows the first page.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
        '------------------------------------------------------------------------------------------------------------------------------
        Pro_Param.Add(T_ID.Text.Trim()) 'id
        Pro_Param.Add("FALSE") 'all
        '------------------------------------------------------------------------------------------------------------------------------
        Call Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub
    Sub T_Id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress
        ' Enter runs the search with the typed code, then empties the box so the search text is
        ' not saved as a new code.
        If e.KeyChar = Chr(Keys.Enter) Then
            Call Loading()
            T_ID.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Validates a new record before insert and returns True to block the save. It checks only when
    ''' T_ID holds a code: the code must not exist, a name is required, and a name used by another
    ''' code needs the user's Yes. With an empty code it returns False and leaves the grid checks to
    ''' the save handler.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim() <> "" Then
            If Exist("dorvolio_mt_uom", "var_id", {"var_id", "=", T_ID.Text.Trim()}, {"uom code", T_ID.Text.Trim()}, True) Then
                T_ID.Focus() 'Uom code is aready exist.
                Return True
            End If
            '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
            If T_NAME.Text.Trim() = "" Then
                Call Loading_Message(MSG_TYPE._ERROR, MSG_KEY.Required, {})
                T_NAME.Focus()
                Return True
            End If
            '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
            If Exist("dorvolio_mt_uom", "var_id", {"var_name", "=", T_NAME.Text.Trim(), "AND", "var_id", "<>", T_ID.Text.Trim()}, {"uom name", T_NAME.Text.Trim()}, False) AndAlso MsgBox("The uom name: '" & T_NAME.Text.Trim() & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                T_NAME.Focus()
                Return True
            End If
        End If
        Return False
    End Function
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_DELETE.Click, M_SAVE.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        '--------------------------------------------------------------------------------------------------------------------------------------------------
        If sender Is M_NEW Then
            ' MyPermission returning True means the action is denied, so each branch exits on
            ' True.
            If MyPermission(FrmRep.rp_Dialog, Permission.AllowAdd, UCase(Me.Name)) Then Exit Sub
            '-------------------------------------------------------------
            DGV.EndEdit()
            If Edited Then
                Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg)
                    Case MsgBoxResult.Yes
                        ' Yes hands off to the save handler, which clears the fields itself only
                        ' when the save gets through.
                        M_SAVE.PerformClick()
                    Case MsgBoxResult.No
                        Edited = False
                        ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                        Ls.Clear()
                    Case Else
                        ' Cancel leaves the fields and the pending grid edits untouched.
                        Exit Sub
                End Select
            Else
                ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                Ls.Clear()
            End If
            '----------------------------------------------------------------------------------------------------------------------------------------------
        ElseIf sender Is M_SAVE Then
            Try
                '----------------------------------------------------------------------------------------------------------------------------------------------
                If T_ID.Text.Trim() <> "" Then
                    ' A code in T_ID means a new record and needs add permission; an empty code
                    ' means grid edits and needs edit permission.
                    If MyPermission(FrmRep.rp_Dialog, Permission.AllowAdd, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.rp_Dialog, Permission.AllowEdit, UCase(Me.Name)) Then Exit Sub
                End If
                '-------------------------------------------------------------
                If Permission_Save() Then Exit Sub
                If T_ID.Text.Trim() <> "" Then '---------------------------------------------------- Save New Record -------------------------
                    '--------------------------------------------------------------------------------------------------------------------------------------
                    Call InsertTable("dorvolio_mt_uom",
                        {"var_id", T_ID.Text.Trim(),
                        "var_name", T_NAME.Text.Trim(),
                        "var_desc", T_DESC.Text.Trim(),
                        "tin_inactive", If(K_INA.Checked, 1, 0)}
                        )
                    '--------------------------------------------------------------------------------------------------------------------------------------
                    Call MyLog(ModuleType._UOM, ActionType._ADD, T_ID.Text.Trim())
                    '--------------------------------------------------------------------------------------------------------------------------------------
                    Call Loading_Message(MSG_TYPE._INFORMATION, MSG_KEY.Saved, {"unit of measure", T_ID.Text.Trim()}) '  saved successfully.
                    '--------------------------------------------------------------------------------------------------------------------------------------
                    DGV.Rows.Add({T_ID.Text.Trim(), T_NAME.Text.Trim(), T_DESC.Text.Trim(), K_INA.Checked})
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    DGV.FirstDisplayedScrollingRowIndex = DGV.RowCount() - 1
                Else
                    DGV.EndEdit()
                    If Ls.Count <> 0 Then '------------------------------------------------- Save Edited Record -----------------------------
                        Dim Cell As DataGridViewCell
                        '--------------------------------------------------------------------------------------------------------------------------------
                        Cell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And NullOK(r.Cells(1).Value).Trim() = "").Select(Function(r) r.Cells(1)).FirstOrDefault()
                        If Not IsNothing(Cell) Then
                            Call Loading_Message(MSG_TYPE._ERROR, MSG_KEY.Required, {}) 'Please insert uom name.
                            DGV.CurrentCell = Cell
                            DGV.Focus()
                            Exit Sub
                        End If
                        '--------------------------------------------------------------------------------------------------------------------------------
                        Dim Dup = DGV.Rows.Cast(Of DataGridViewRow)().AsEnumerable().Where(Function(r) Not r.IsNewRow).GroupBy(Function(r) New With {Key .ItemId = LCase(r.Cells(1).Value)}, Function(r) r, Function(Name, c) New With {Name, .NameGroup = c}) _
                        .Where(Function(c) c.NameGroup.Count > 1 And c.Name.ItemId <> "").FirstOrDefault()
                        If Not IsNothing(Dup) AndAlso MsgBox("The uom name: '" & Dup.Name.ItemId & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                            DGV.Focus()
                            ' On No, focus goes to the last row, in grid order, whose lower-cased
                            ' name matches.
                            DGV.CurrentCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) LCase(r.Cells(1).Value) = Dup.Name.ItemId).Select(Function(r) r.Cells(1)).LastOrDefault()
                            Exit Sub
                        Else
                            '--------------------------------------------------------------------------------------------------------------------------------
                            Ds.Tables(0).Rows.Clear()
                            '--------------------------------------------------------------------------------------------------------------------------------
                            Ls.ForEach(Sub(r) Ds.Tables(0).Rows.Add({r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value, r.Cells(3).Value}))
                            '--------------------------------------------------------------------------------------------------------------------------------
                            Ds.Tables(0).AcceptChanges()
                            '--------------------------------------------------------------------------------------------------------------------------------
                            Ds.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) r.SetModified())
                            '--------------------------------------------------------------------------------------------------------------------------------
                            Dim DB As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                            Da(0).Update(Ds.Tables(0))
                            '--------------------------------------------------------------------------------------------------------------------------------
                            Dim IdLog = Ls.Select(Function(r) r.Cells(0).Value).ToArray()
                            Call MyLog(ModuleType._UOM, ActionType._EDIT, String.Join(", ", IdLog))
                            '--------------------------------------------------------------------------------------------------------------------------------
                            Call Loading_Message(MSG_TYPE._INFORMATION, MSG_KEY.UPDATE_SUCCESS, {"unit of measure", String.Join(", ", IdLog)}) ' saved successfully.
                        End If
                    End If
                End If
                '-------------------------------------------------------------
                If T_ID.Text.Trim() = "" Then Ls.Clear() Else Ls.Remove(DGV.Rows(DGV.RowCount - 1))
                ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                Edited = Ls.Count > 0
                '----------------------------------------------------------------------------------------------------------------------------------------------
            Catch ex As Exception
                ' Any failure, including the insert or update, shows the message. Ls, the fields
                ' and Edited stay as they were, so the user can retry.
                Call Loading_Message(MSG_TYPE._EXCEPTION, MSG_KEY.ERR, {ex.Message}) 'An Exception occurred.
            End Try
        ElseIf sender Is M_DUP Then
            '----------------------------------------------------------------------------------------------------------------------------------------------
            If MyPermission(FrmRep.rp_Dialog, Permission.AllowAdd, UCase(Me.Name)) Then Exit Sub
            '----------------------------------------------------------------------------------------------------------------------------------------------
            If Not IsNothing(DGV.CurrentCell) Then
                ' Copies the current row into the entry boxes as the start of a new record, and
                ' the code must then be changed because Permission_Save rejects an existing one.
                ' Edited is set by hand because the text-change handler ignores controls that lack
                ' focus.
                With DGV.Rows(DGV.CurrentCell.RowIndex)
                    T_ID.Text = NullOK(.Cells(0).Value)
                    T_NAME.Text = NullOK(.Cells(1).Value)
                    T_DESC.Text = NullOK(.Cells(2).Value)
                    K_INA.Checked = ToBoolean(.Cells(3).Value)
                    T_ID.Focus()
                    Edited = True
                End With
            End If
            '----------------------------------------------------------------------------------------------------------------------------------------------
        ElseIf sender Is M_ATTACH Then
            '----------------------------------------------------------------------------------------------------------------------------------------------
            If Not IsNothing(DGV.CurrentCell) Then
                Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                If Not IsNothing(Row) Then
                    ' MT_UPLOAD gets the module name and the row's code. After the dialog closes,
                    ' MyAttachFile refreshes M_ATTACH for that row's folder path.
                    Dim F As New MT_UPLOAD
                    With F
                        .Param.Add("MT_UOM")
                        .Param.Add(CStr(Row.Cells(0).Value))
                        .ShowDialog()
                        Call MyAttachFile("MT_UOM\" & NullOK(Row.Cells(0).Value), "", M_ATTACH)
                    End With
                End If
            End If
            '----------------------------------------------------------------------------------------------------------------------------------------------
        ElseIf sender Is M_DELETE Then
            '----------------------------------------------------------------------------------------------------------------------------------------------
            If MyPermission(FrmRep.rp_Dialog, Permission.AllowDelete, UCase(Me.Name)) Then Exit Sub
            '-------------------------------------------------------------
            If DGV.SelectedRows.Count > 0 Then
                Dim Id As String
                ' Id is the code of the first selected row, and the in-use check, the delete and
                ' the log all use it.
                Id = DGV.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) NullOK(r.Cells(0).Value)).FirstOrDefault()
                '--------------------------------------------------------------------------------------------------------------------------------
                If SysInUsed("MT_UOM", Id) Then Exit Sub
                '--------------------------------------------------------------------------------------------------------------------------------
                If Loading_Message(MSG_TYPE._CONFIRM, MSG_KEY.CONFIRM_DELETE, {"unit of measure", Id}) Then 'Do you want to delete this record?
                    '--------------------------------------------------------------------------------------------------------------------------------
                    Call DeleteTable("dorvolio_mt_uom", {"var_id", "=", Id})
                    Call MyLog(ModuleType._UOM, ActionType._DELETE, Id)
                    Call Loading_Message(MSG_TYPE._INFORMATION, MSG_KEY.DELETE_SUCCESS, {"unit of measure", Id}) 'Data is deleted successfully.
                    '--------------------------------------------------------------------------------------------------------------------------------
                    DGV.SelectedRows.Cast(Of DataGridViewRow).ToList().ForEach(Sub(r) DGV.Rows.Remove(r))
                    ClearCtrl({T_ID, T_NAME, T_DESC, K_INA}, True)
                    Ls.Clear()
                    Edited = False
                End If
            End If
            '----------------------------------------------------------------------------------------------------------------------------------------------
        ElseIf sender Is M_IMPORT Then
            '----------------------------------------------------------------------------------------------------------------------------------------------
            If MyPermission(FrmRep.rp_Dialog, Permission.AllowImport, UCase(Me.Name)) Then Exit Sub
            '----------------------------------------------------------------------------------------------------------------------------------------------
            Dim F As IE.SYS_IE : F = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.UM, "unit of measure") : F.Text = "Unit of Measure"
            ' After a successful import the grid reloads with the current T_ID filter.
            If F.ShowDialog() = Windows.Forms.DialogResult.OK Then Call Me.Loading()
            '----------------------------------------------------------------------------------------------------------------------------------------------
        ElseIf sender Is M_EXPORT Then
            '----------------------------------------------------------------------------------------------------------------------------------------------
            If MyPermission(FrmRep.rp_Dialog, Permission.AllowExport, UCase(Me.Name)) Then Exit Sub
            '----------------------------------------------------------------------------------------------------------------------------------------------
            Dim F As IE.SYS_IE : F = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.UM, "unit of measure") : F.Text = "Unit of Measure"
            F.ShowDialog()
            '----------------------------------------------------------------------------------------------------------------------------------------------
        ElseIf sender Is M_CLOSE Then
            '-------------------------------------------------------------
            Me.Close()
            '----------------------------------------------------------------------------------------------------------------------------------------------
        End If
    End Sub
    Sub GridView_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        ' The Delete key goes through the menu delete, so the permission check and confirmation
        ' still apply.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub
    Sub GridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        ' Header cells report an index of -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Ls is keyed by the code in column 0, so each code appears in it once. An untracked
            ' row is added. If a different row object with the same code is already tracked, the
            ' new values are copied into that tracked row so the batch save writes them. Editing
            ' the tracked row itself changes nothing in Ls.
            Dim Old = Ls.Find(Function(r) r.Cells(0).Value = DGV.Item(0, e.RowIndex).Value)
            If IsNothing(Old) Then
                '------------------------------------------------------------- No Duplicate ------------------------------------
                Ls.Add(DGV.Rows(e.RowIndex))
            ElseIf Old IsNot DGV.Rows(e.RowIndex) Then
                '------------------------------------------------------------- With Duplicate ----------------------------------
                Dim [New] As DataGridViewRow = DGV.Rows(e.RowIndex)
                With Old
                    ' These assignments raise this handler again for Old, which then finds itself
                    ' in Ls and adds nothing.
                    .Cells(1).Value = [New].Cells(1).Value
                    .Cells(2).Value = [New].Cells(2).Value
                    .Cells(3).Value = [New].Cells(3).Value
                End With
            End If
            '-----------------------------------------------------------------------
            Edited = True
        End If
    End Sub
    Sub GridView_Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_L.Click, B_N.Click, B_P.Click, B_F.Click
        '-----------------------------------------------------------------------
        ' Param(0) still holds the code of the last Loading, so page moves keep that search.
        '-----------------------------------------------------------------------
        If sender Is B_F Then
            ' Val turns non-numeric page text into 0. First runs only when the page is not already
            ' 1.
            If Val(T_Page.Text) <> 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            ' Previous moves only from page 2 or higher and passes the decremented page number.
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        ElseIf sender Is B_N Then
            ' Next moves only from a positive page number and passes the incremented page.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, Val(T_Page.Text))
            End If
        Else
            Pagination_GridView(DGV, T_Page, L_Page, 4, Val(T_Page.Text))
        End If
    End Sub
    Sub T_ID_TextChanged(sender As Object, e As System.EventArgs) Handles T_ID.TextChanged, T_NAME.TextChanged, T_DESC.TextChanged
        ' Focused filters out changes made in code, such as ClearCtrl and the duplicate fill, so
        ' only user typing marks the form as edited.
        If sender.Focused Then Edited = True
    End Sub
    Sub K_INACTIVE_CheckedChanged(sender As Object, e As EventArgs) Handles K_INA.CheckedChanged
        If sender.Focused Then Edited = True
    End Sub
    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Commits a cell that is being edited so its change reaches Edited before the check.
        DGV.EndEdit()
        '-------------------------------------------------------------
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", vbQuestion + vbYesNoCancel, AppMsg) 'vbYesNoCancel:MsgBoxResult.Yes | MsgBoxResult.[No] | MsgBoxResult.[Cancel]
                Case MsgBoxResult.Yes
                    M_SAVE.PerformClick()
                    ' Save clears Edited only when nothing is left pending, so a blocked or failed
                    ' save keeps the form open.
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub
    Sub MT_UOM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------------------------------------------------------------------------------------------------------------
        Call MyIcon(Me)
        '----------------------------------------------------------------------------------------------------------------
        Call MyOverFlowMenuStrip(MAIN)
        '----------------------------------------------------------------------------------------------------------------
    End Sub
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                '----------------------------------------------------------------------------------------------------------------------------
                Call MyAttachFile("MT_UOM\" & NullOK(.Cells(0).Value), "", M_ATTACH)
                '----------------------------------------------------------------------------------------------------------------------------
            End With
        End If
    End Sub
End Class
