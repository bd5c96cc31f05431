' Windows Forms screen for maintaining vendor group rows in dorvolio_mt_ven_gro, together with one
' linked payable account kept in dorvolio_mt_acc_set under type "AP-GRO". The navigation buttons
' call the shared MOVE_* helpers, which fill the controls in Ctr from the columns in Field.
' MyPagination then checks that the id exists and switches the form into edit mode. M_SAVE.Tag
' holds the mode for the whole form: an empty Tag means the next save inserts, and any other value
' means it updates. Pressing Enter in T_ID or T_ACC opens an embedded SHOW lookup, and the CTRL
' field tells the shared grid handlers which box the pick belongs to.
Imports CustomClass

Public Class MT_VEN_GRO
    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    Dim Cond() As Object
    ''' <summary>
    ''' Controls filled by the MOVE_* helpers; their order must match the four columns in Field (id,
    ''' name, description, inactive flag).
    ''' </summary>
    Dim Ctr() As Control
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Records which textbox opened the current lookup; DoubleClick_KeyPress and Temp_Form_Closing
    ''' read it to decide where the pick goes and where focus returns.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' The form starts with all editing disabled until a record is loaded or New is clicked; Cond
    ''' stays Nothing and is passed unchanged to every MOVE_* call.
    ''' </summary>
    Sub New()
        InitializeComponent()
        MyEnable(False)
        TableName = "dorvolio_mt_ven_gro T1"
        OrderBy = "T1.var_id"
        ' COALESCE turns NULL columns into '' or 0, so the controls in Ctr never receive DBNull.
        Field = "COALESCE(T1.var_id,''), COALESCE(T1.var_name,''), COALESCE(T1.var_desc,''), COALESCE(T1.tin_inactive, 0)"
        Ctr = {T_ID, T_NAME, T_DESC, K_INA}
        Cond = Nothing
    End Sub
    ''' <summary>
    ''' Editing fields and the record-specific menu items are toggled together; M_NEW, M_CLOSE,
    ''' import/export and navigation are not touched here, so they stay available.
    ''' </summary>
    Sub MyEnable(ByVal B As Boolean)
        EnableCtrl(B, T_ID, T_NAME, T_DESC, T_ACC, B_ACC, K_INA)
        EnableCtrl(B, M_SAVE, M_DELETE, M_ATTACH, M_DUP)
    End Sub
    ''' <summary>
    ''' The return value is inverted: True means a check failed and the save must stop, False means
    ''' saving may go ahead. Checks run in this order: id present, id not already used (new records
    ''' only), name present, name duplicate (warning only), account valid if given.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim = "" Then
            Call Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.NULL, "vendor group code")
            T_ID.Focus()
            Return True
        End If
        ' Duplicate-id checking applies only to inserts; an update keeps its own existing id.
        If M_SAVE.Tag = "" Then
            If Exist("dorvolio_mt_ven_gro", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"vendor group code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
        End If
        If T_NAME.Text.Trim = "" Then
            Call Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.EMPTY)
            T_NAME.Focus()
            Return True
        End If
        ' The "<>" on var_id stops a record from matching its own name while being edited; a
        ' duplicate here only warns, and answering Yes allows the save.
        If Exist("dorvolio_mt_ven_gro", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"vendor group name", T_NAME.Text.Trim}, False) = True Then
            If MsgBox("The vendor group name: " & "'" & T_NAME.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                T_NAME.Focus()
                Return True
            End If
        End If
        ' A blank account is allowed; in that case MyAccountSet stores an empty var_accid. A
        ' non-blank code must exist in dorvolio_mt_acc with tin_inactive = 0.
        If T_ACC.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_ACC, {"Payable Account"}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Called after every MOVE_*; the account boxes are cleared first so that a group without an
    ''' AP-GRO row does not keep showing the previous group's account.
    ''' </summary>
    Sub MyPagination()
        ClearCtrl({T_ACC, T_ACC_NAME}, True)
        Dim _Tbl As DataTable = GetTable("dorvolio_mt_ven_gro", "var_id", Nothing, {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
        ' When the id is not found, the save mode and enabled state are left as they were.
        If _Tbl.Rows.Count > 0 Then
            M_SAVE.Tag = "Save"
            MyEnable(True)
            _Tbl = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id", "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'", Nothing, {"T1.var_type", "=", "AP-GRO", "AND", "T1.var_groupid", "=", T_ID.Text.Trim}, Nothing, Nothing)
            If _Tbl.Rows.Count > 0 Then
                ' Only the first matching account row is shown.
                T_ACC.Text = _Tbl(0)(0)
                T_ACC_NAME.Text = _Tbl(0)(1)
            End If
            T_ID.Focus()
        End If
        Call MyAttachFile("MT_VEN_GRO\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    ''' <summary>
    ''' Delete-then-insert replaces the group's AP-GRO row, so this routine leaves at most one such
    ''' row per group; the insert runs even when T_ACC is blank.
    ''' </summary>
    Sub MyAccountSet()
        DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "AP-GRO", "AND", "var_groupid", "=", T_ID.Text.Trim})
        InsertTable("dorvolio_mt_acc_set", "var_type", "AP-GRO", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "NA", "var_accid", T_ACC.Text.Trim)
    End Sub
#Region "Event"
    ''' <summary>
    ''' Each button calls its matching MOVE_* helper with the same table, fields and controls;
    ''' MyPagination then sets the mode and loads the linked account.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_F.Click, B_N.Click, B_P.Click, B_L.Click
        Try
            If sender Is B_F Then
                Call MOVE_F(TableName, Field, OrderBy, OFFSET.VAR_GROUP, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                Call MOVE_P(TableName, Field, OrderBy, OFFSET.VAR_GROUP, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                Call MOVE_N(TableName, Field, OrderBy, OFFSET.VAR_GROUP, Ctr, Cond, 0)
            Else
                Call MOVE_L(TableName, Field, OrderBy, OFFSET.VAR_GROUP, Ctr, Cond, 0)
            End If
            Call MyPagination()
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.System, MSG_KEY.UNKNOWN_EX, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A single handler serves all menu items, dispatching on sender; MyPermission returning True
    ''' means the action is refused, and the handler exits.
    ''' </summary>
    Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_DUP.Click, M_CLOSE.Click, M_ATTACH.Click, M_IMPORT.Click, M_EXPORT.Click
        If sender Is M_NEW Then
            If MyPermission(FrmRep.None, Permission.ADD, UCase(Me.Name)) = True Then Exit Sub
            MyEnable(True)
            ' A new, unsaved record has nothing to delete, duplicate or attach to.
            EnableCtrl(False, M_DELETE, M_DUP, M_ATTACH)
            M_SAVE.Tag = ""
            M_ATTACH.Image = Nothing
            ARR_INDEX(36) = -1
            ClearCtrl({T_ID, T_NAME, T_DESC, T_ACC, T_ACC_NAME, K_INA}, True)
            ' New records are prefilled with the account from the "AP"/"DEFAULT"/"DEFAULT" row of
            ' dorvolio_mt_acc_set, if one exists.
            Dim _Tbl As DataTable = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id", "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'", Nothing, {"T1.var_type", "=", "AP", "AND", "T1.var_groupid", "=", "DEFAULT", "AND", "T1.var_subgroupid", "=", "DEFAULT"}, Nothing, Nothing)
            If _Tbl.Rows.Count > 0 Then
                T_ACC.Text = _Tbl(0)(0)
                T_ACC_NAME.Text = _Tbl(0)(1)
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' The Tag decides which permission is checked: ADD for a new record, EDIT for an
                ' existing one.
                If M_SAVE.Tag = "" Then
                    If MyPermission(FrmRep.None, Permission.ADD, UCase(Me.Name)) = True Then Exit Sub
                Else
                    If MyPermission(FrmRep.None, Permission.EDIT, UCase(Me.Name)) = True Then Exit Sub
                End If
                If Permission_Save() = True Then Exit Sub
                ' The account row is rewritten before the group row is inserted or updated.
                Call MyAccountSet()
                If M_SAVE.Tag = "" Then
                    Call InsertTable("dorvolio_mt_ven_gro", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", _
                                     If(K_INA.Checked = True, 1, 0))
                    Call MyLog(ModuleType.MT_VEN_GRO, ActionType.INSERT, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE.Infomation, MSG_KEY.INSERT, "vendor group", T_ID.Text.Trim)
                Else
                    Call UpdateTable("dorvolio_mt_ven_gro", {"var_id", "=", T_ID.Text.Trim}, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", _
                        If(K_INA.Checked = True, 1, 0))
                    Call MyLog(ModuleType.MT_VEN_GRO, ActionType.EDIT, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE.Infomation, MSG_KEY.EDIT, "vendor group", T_ID.Text.Trim)
                End If
                ' Any non-empty Tag means edit mode, since only "" is tested; "SAVE" here and
                ' "Save" in MyPagination behave the same.
                M_SAVE.Tag = "SAVE"
                MyEnable(True)
            Catch ex As Exception
                Call Loading_Message(MSG_TYPE.System, MSG_KEY.UNKNOWN_EX, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.None, Permission.ADD, UCase(Me.Name)) = True Then Exit Sub
            ' Duplicating keeps every field and the account, and appends "_Copy" to the id, so
            ' "G01" becomes "G01_Copy". The empty Tag makes the next save an insert, which
            ' triggers the duplicate-id check.
            M_SAVE.Tag = ""
            T_ID.Text &= "_Copy"
            T_ID.Focus()
            T_ID.SelectAll()
            EnableCtrl(False, M_DUP, M_DELETE, M_ATTACH)
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog receives the module name and id; after it closes, the attachment
            ' indicator on M_ATTACH is refreshed.
            Using ATTACH As New MT_UPLOAD
            With ATTACH
                .Param.Add("MT_VEN_GRO")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                Call MyAttachFile("MT_VEN_GRO\" & T_ID.Text.Trim, "", M_ATTACH)
            End With
            End Using
        ElseIf sender Is M_DELETE Then
            Try
                If MyPermission(FrmRep.None, Permission.DEL, UCase(Me.Name)) = True Then Exit Sub
                ' SysInUsed returning True cancels the delete.
                If SysInUsed("MT_VEN_GRO", T_ID.Text.Trim) = True Then Exit Sub
                If Loading_Message(MSG_TYPE.Confirm, MSG_KEY.CONFIRM_DELETE, "vendor group", T_ID.Text.Trim) = True Then
                    Call DeleteTable("dorvolio_mt_ven_gro", {"var_id", "=", T_ID.Text.Trim})
                    ' The group's AP-GRO account row is removed together with the group itself.
                    Call DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "AP-GRO", "AND", "var_groupid", "=", T_ID.Text.Trim})
                    Call MyLog(ModuleType.MT_VEN_GRO, ActionType.DELETE, T_ID.Text.Trim)
                    Call Loading_Message(MSG_TYPE.Infomation, MSG_KEY.DELETE, "vendor group", T_ID.Text.Trim)
                    ' Resets the form through the New branch; because that branch checks ADD
                    ' permission again, the form is not cleared if ADD is denied.
                    M_NEW.PerformClick()
                End If
            Catch ex As Exception
                Call Loading_Message(MSG_TYPE.System, MSG_KEY.UNKNOWN_EX, ex.Message)
            End Try
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.None, Permission.IMPORT, UCase(Me.Name)) = True Then Exit Sub
            Using IMP_EXP As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMP, IE.SYS_IE.FORM_NAME.VEN_GRO, "vendor group")
            With IMP_EXP
                .Text = "Vendor Group"
                .ShowDialog()
            End With
            End Using
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.None, Permission.EXPORT, UCase(Me.Name)) = True Then Exit Sub
            Using IMP_EXP As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXP, IE.SYS_IE.FORM_NAME.VEN_GRO, "vendor group")
            With IMP_EXP
                .Text = "Vendor Group"
                .ShowDialog()
            End With
            End Using
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub MT_VEN_GRO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call MyIcon(Me)
        Call MyOverFlowMenuStrip(MAIN)
    End Sub
    ''' <summary>
    ''' B_ID picks a group and navigates to it through B_N; B_ACC only fills the account code and
    ''' name. NullOK guards the name cell.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_ID.Click, B_ACC.Click
        Try
            If sender Is B_ID Then
                Using _Dialog As New DIALOG
                With _Dialog
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN_GRO"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    ' Only the first selected row of the dialog grid is used.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _Row As DataGridViewRow = .dgv.SelectedRows(0)
                        ARR_INDEX(36) = INDEX_NUM("dorvolio_mt_ven_gro", _Row.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
                End Using
            Else
                Using _Dialog As New DIALOG
                With _Dialog
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim _Row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ACC.Text = _Row.Cells(0).Value
                        T_ACC_NAME.Text = NullOK(_Row.Cells(1).Value)
                    End If
                End With
                End Using
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.System, MSG_KEY.UNKNOWN_EX, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, a non-top-level SHOW form is hosted inside this form directly below the textbox.
    ''' T_ACC is offset by GB1's position while T_ID is not; for example, GB1.Left 12 and T_ACC.Left
    ''' 100 place the list at x 112 with width GB1.Right - 112.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_ACC.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim _TEMP_FORM As New SHOW
                With _TEMP_FORM
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    .Location = New Point(((If(sender Is T_ID, 0, GB1.Left) + sender.Left)), (If(sender Is T_ID, 0, GB1.Top) + sender.Bottom) - 1)
                    .Width = GB1.Right - sender.Left - If(sender Is T_ID, 0, GB1.Left)
                    Dim _TEMP_GRID As CustomDataGridView = TryCast(_TEMP_FORM.Controls("dgv"), CustomDataGridView)
                    ' These handlers are attached to a new SHOW instance each time, so every
                    ' lookup gets its own set.
                    AddHandler _TEMP_FORM.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler _TEMP_GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler _TEMP_GRID.KeyDown, AddressOf Temp_GridView_KeyDown
                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN_GRO"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    Me.Controls.Add(_TEMP_FORM)
                    _TEMP_FORM.BringToFront()
                    _TEMP_FORM.Show()
                    _TEMP_FORM.DGV.Focus()
                    ' With no rows, the list closes and a warning is shown; with exactly one row,
                    ' it is picked automatically; with more, it stays open for the user to choose.
                    Select Case _TEMP_FORM.DGV.RowCount
                        Case 0
                            _TEMP_FORM.Close()
                            Call Loading_Message(MSG_TYPE.Exclamation, MSG_KEY.OUT_OF_RANGE)
                        Case 1
                            DoubleClick_KeyPress(_TEMP_GRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.System, MSG_KEY.UNKNOWN_EX, ex.Message)
        End Try
    End Sub
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Header cells report index -1 and are ignored, so only clicks on data cells make a pick.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then Call DoubleClick_KeyPress(sender)
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : Call DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' When the lookup closes, focus returns to whichever textbox opened it.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_ACC : T_ACC.Focus()
        End Select
    End Sub
    Enum CTRL_KEYPRESS
        T_ACC
        T_ID
    End Enum
    ''' <summary>
    ''' Shared by double-click, grid Enter and the single-row auto-pick. The host is looked up by
    ''' the child-control name "SHOW". For T_ID, ARR_INDEX(36) is set from INDEX_NUM and B_N is
    ''' clicked so that navigation loads the chosen group.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim Temp_Form As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim Temp_DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If Temp_DGV.SelectedRows.Count > 0 Then
            Dim _Row As DataGridViewRow = Temp_DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ARR_INDEX(36) = INDEX_NUM("dorvolio_mt_ven_gro", _Row.Cells(0).Value, "")
                    B_N.PerformClick()
                    Temp_Form.Close()
                Case CTRL_KEYPRESS.T_ACC
                    T_ACC.Text = _Row.Cells(0).Value
                    T_ACC_NAME.Text = NullOK(_Row.Cells(1).Value)
                    Temp_Form.Close()
            End Select
        End If
    End Sub
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
#End Region
End Class
