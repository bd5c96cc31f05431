' Event handlers for the employee master form, covering lookups, list and checkbox toggles, grid
' drill-down, the credit amount box, picture attachments and the credit and due-date dialogs.
' Pressing Enter in a lookup textbox embeds a SHOW form under that box, loads it from a stored
' procedure chosen per textbox, and records the source field in the shared CTRL value for the
' Temp_ grid handlers. Double-clicking a row in DGV1, or accepting a credit or due-date dialog,
' writes a slot of the shared ARR_INDEX array and then clicks the target form's B_N button.
' Picture boxes store only a file path in ImageLocation, with images copied into a folder under
' the application directory.
Imports CustomClass
Imports CustomClass.CustomModule
Imports Lib2
Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    '================================================================== Tab Info

#Region "Event"
    '============================== TEXTBOX_KEY_PRESS
    'TRIGER WHEN TEXTBOX_KEY_PRESS 
    Public Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        T_ID.KeyPress, T_POS.KeyPress, T_TERM.KeyPress, T_METH.KeyPress, T_CUS_GRO.KeyPress
        ' Any exception while building or showing the lookup is reported through Loading_Message
        ' and not rethrown.
        Try
            ' Only Enter opens a lookup; every other key passes through untouched.
            If e.KeyChar = Chr(Keys.Enter) Then
                '----------------------------------------------------
                Dim Y As Integer = TC.Top + TP1.Top
                Dim X As Integer = TP1.Left

                ' These three boxes use a zero offset, so the lookup is placed from their own Left
                ' and Bottom values alone.
                If sender Is T_ID _
                    Or sender Is T_POS _
                    Or sender Is T_CUS_GRO Then
                    Y = 0
                    X = 0
                End If
                '----------------------------------------------------
                Dim _Obj As New SHOW
                With _Obj
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = System.Windows.Forms.AnchorStyles.Top + System.Windows.Forms.AnchorStyles.Bottom + _
                              System.Windows.Forms.AnchorStyles.Left + System.Windows.Forms.AnchorStyles.Right
                    ' Example: TC.Top 40, TP1.Top 20, TP1.Left 5, box Left 100 and Bottom 100
                    ' gives a location of (105, 159); the minus one overlaps the box's bottom edge
                    ' by a pixel.
                    .Location = New Point(sender.Left + X, Y + sender.Bottom - 1)
                    ' The width runs from the lookup's left edge to the tab control's right edge,
                    ' so the list reaches the edge of the tabs.
                    .Width = TC.Right - sender.Left - X
                    '----------------------------------------------------
                    Dim _Dgv As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    '----------------------------------------------------
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler _Dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler _Dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                    '----------------------------------------------------
                    If sender Is T_ID Then
                        ' Each branch sets CTRL, the procedure name and two parameters: the
                        ' trimmed text as a filter, then a flag that is "FALSE" only for T_ID.
                        ' T_POS maps to CTRL_KEYPRESS.T_PRI_COD.
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("FALSE")
                    ElseIf sender Is T_CUS_GRO Then
                        CTRL = CTRL_KEYPRESS.T_CUS_GRO
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP_GRO"
                        .Pro_Param.Add(T_CUS_GRO.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_TERM Then
                        CTRL = CTRL_KEYPRESS.T_TERM
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                        .Pro_Param.Add(T_TERM.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_METH Then
                        CTRL = CTRL_KEYPRESS.T_METH
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(T_METH.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_POS Then
                        CTRL = CTRL_KEYPRESS.T_PRI_COD
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_POS"
                        .Pro_Param.Add(T_POS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    '----------------------------------------------------
                    With Me
                        ' TopLevel False lets the lookup live as a child control of this form;
                        ' focusing its grid lets arrow keys and Enter act on the list at once.
                        .Controls.Add(_Obj)
                        _Obj.BringToFront()
                        _Obj.Show()
                        _Obj.DGV.Focus()
                        ' The row count is read only after Show: zero rows closes the lookup with
                        ' a No_Data notice, exactly one row is taken at once through
                        ' DoubleClick_KeyPress, and two or more leave the list open for a choice.
                        Select Case _Obj.DGV.RowCount
                            Case 0 : _Obj.Close()
                                Loading_Message(MSG_TYPE.INFO, MSG_KEY.No_Data)
                            Case 1 : DoubleClick_KeyPress(_Dgv)
                        End Select
                    End With
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERROR_, ex.Message)
        End Try
    End Sub


    '============================== COMBO_RANGE_CHANGED
    'TRIGER WHEN COMBO_RANGE_CHANGED 
    Public Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        C_RANGE.SelectedIndexChanged
        ' LoadSysDateRange gets the range combo and both date pickers, D_DF and D_DT.
        If sender Is C_RANGE Then
            LoadSysDateRange(C_RANGE, D_DF, D_DT)
        End If
    End Sub
    '============================== CHECK CRIDIT
    'TRIGER WHEN CHECK CRIDIT 
    Public Sub K_CREDIT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_CREDIT.CheckedChanged, K_DUEDATE.CheckedChanged
        ' Each checkbox drives its own link label: K_CREDIT drives L_LINKCREDIT and any other
        ' sender drives L_LINKDUEDATE. The link is enabled only while its box is unchecked.
        If sender Is K_CREDIT Then
            If TryCast(sender, CheckBox).Checked = True Then
                L_LINKCREDIT.Enabled = False
            Else
                L_LINKCREDIT.Enabled = True
            End If
        Else
            If TryCast(sender, CheckBox).Checked = True Then
                L_LINKDUEDATE.Enabled = False
            Else
                L_LINKDUEDATE.Enabled = True
            End If
        End If

    End Sub
    '============================== MOUSE_UP
    'TRIGER WHEN MOUSE_UP
    Public Sub MouseUpAndDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C_LIST.MouseUp, C_LIST.MouseDown
        ' Item 0 of C_LIST acts as a master for items 1 to 5, so the list needs at least six
        ' items. Clicking it copies its checked state to all five.
        If C_LIST.SelectedIndex = 0 Then
            If C_LIST.GetItemChecked(0) = True Then
                For ii As Integer = 1 To 5
                    C_LIST.SetItemChecked(ii, True)
                Next
            Else
                For ii As Integer = 1 To 5
                    C_LIST.SetItemChecked(ii, False)
                Next
            End If
        Else
            ' Otherwise item 0 follows the others. Example: items 0 and 1 to 5 checked, then item
            ' 3 cleared gives 5 minus 1, which is 4, so item 0 is cleared. Both MouseDown and
            ' MouseUp run this.
            Dim CHK As Integer = C_LIST.CheckedIndices.Count
            If C_LIST.GetItemChecked(0) = True Then
                CHK -= 1
            End If
            If CHK = 5 Then
                C_LIST.SetItemChecked(0, True)
            Else
                C_LIST.SetItemChecked(0, False)
            End If
        End If
    End Sub
    '============================== GRID_DOUBLE_CLICK
    'TRIGER WHEN GRID_DOUBLE_CLICK
    Public Sub CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        ' Clicks on the header row, index -1, are ignored.
        If e.RowIndex <> -1 Then
            With DGV1
                Dim DGV As DataGridViewRow = .Rows(e.RowIndex)
                ' Column 0 holds a document code that picks the form; column 2 holds the value
                ' passed to INDEX_NUM. An unmatched code does nothing.
                Select Case DGV.Cells(0).Value
                    Case "AR-QUO"
                        ' A True result from MyPermission ends the handler before any form is
                        ' opened.
                        If MyPermission(FrmRep.NONE, Permission.Read_Only, "AR_QUO") = True Then Exit Sub
                        ' GetChild returns an already open instance when there is one, so the
                        ' existing window is reused and not duplicated.
                        Dim frm_Child As Form = GetChild("AR_QUO", "AR_QUO")
                        Dim _Frm As AR_QUO = Nothing
                        If IsNothing(frm_Child) Then
                            _Frm = New AR_QUO
                        Else
                            _Frm = frm_Child
                        End If
                        With _Frm
                            .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                            ' INDEX_NUM's result for dorvolio_ar_quo and the row's key goes into
                            ' ARR_INDEX slot 12 before B_N is clicked, so that slot must be set
                            ' first.
                            ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", DGV.Cells(2).Value, "")
                            .B_N.PerformClick()
                        End With

                    ' Same steps as AR-QUO, with AR_SO, dorvolio_ar_so and slot 13.
                    Case "AR-SO"
                        If MyPermission(FrmRep.NONE, Permission.Read_Only, "AR_SO") = True Then Exit Sub
                        Dim frm_Child As Form = GetChild("AR_SO", "AR_SO")
                        Dim _Frm As AR_SO = Nothing
                        If IsNothing(frm_Child) Then
                            _Frm = New AR_SO
                        Else
                            _Frm = frm_Child
                        End If
                        With _Frm
                            .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                            ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", DGV.Cells(2).Value, "")
                            .B_N.PerformClick()
                        End With
                    ' Same steps with AR_IN, dorvolio_ar_in and slot 14.
                    Case "AR-IN"
                        If MyPermission(FrmRep.NONE, Permission.Read_Only, "AR_IN") = True Then Exit Sub
                        Dim frm_Child As Form = GetChild("AR_IN", "AR_IN")
                        Dim _Frm As AR_IN = Nothing
                        If IsNothing(frm_Child) Then
                            _Frm = New AR_IN
                        Else
                            _Frm = frm_Child
                        End If
                        With _Frm
                            .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                            ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", DGV.Cells(2).Value, "")
                            .B_N.PerformClick()
                        End With
                    ' Same steps with AR_RET, dorvolio_ar_ret and slot 17.
                    Case "AR-RET"
                        If MyPermission(FrmRep.NONE, Permission.Read_Only, "AR_RET") = True Then Exit Sub
                        Dim frm_Child As Form = GetChild("AR_RET", "AR_RET")
                        Dim _Frm As AR_RET = Nothing
                        If IsNothing(frm_Child) Then
                            _Frm = New AR_RET
                        Else
                            _Frm = frm_Child
                        End If
                        With _Frm
                            .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                            ARR_INDEX(17) = INDEX_NUM("dorvolio_ar_ret", DGV.Cells(2).Value, "")
                            .B_N.PerformClick()
                        End With
                    ' Same steps with AR_CN, dorvolio_ar_cn and slot 18.
                    Case "AR-CN"
                        If MyPermission(FrmRep.NONE, Permission.Read_Only, "AR_CN") = True Then Exit Sub
                        Dim frm_Child As Form = GetChild("AR_CN", "AR_CN")
                        Dim _Frm As AR_CN = Nothing
                        If IsNothing(frm_Child) Then
                            _Frm = New AR_CN
                        Else
                            _Frm = frm_Child
                        End If
                        With _Frm
                            .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                            ARR_INDEX(18) = INDEX_NUM("dorvolio_ar_cn", DGV.Cells(2).Value, "")
                            .B_N.PerformClick()
                        End With
                    ' Same steps with AR_PY, dorvolio_ar_py and slot 21.
                    Case "AR-PY"
                        If MyPermission(FrmRep.NONE, Permission.Read_Only, "AR_PY") = True Then Exit Sub
                        Dim frm_Child As Form = GetChild("AR_PY", "AR_PY")
                        Dim _Frm As AR_PY = Nothing
                        If IsNothing(frm_Child) Then
                            _Frm = New AR_PY
                        Else
                            _Frm = frm_Child
                        End If
                        With _Frm
                            .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                            ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", DGV.Cells(2).Value, "")
                            .B_N.PerformClick()
                        End With
                End Select
            End With
        End If
    End Sub
    '============================== DOUBLE KEY PRESS
    'TRIGER WHEN DOUBLE KEY PRESS
    Public Sub MyKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_CREDIT.KeyPress
        ' Keystroke handling for the credit box goes to DoubleInput, which gets both the event
        ' args and the box.
        DoubleInput(e, sender)
    End Sub
    '============================== DOUBLE MOUSE DOWN
    'TRIGER WHEN DOUBLE MOUSE DOWN
    Public Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T_CREDIT.MouseDown
        Dim _txt As TextBox = TryCast(sender, TextBox)
        ' A value of zero at two decimals clears the box so typing starts blank; any other value
        ' is reformatted by ToDFNum and selected so the next keystroke replaces it.
        If ToDouble(_txt.Text, 2) = 0 Then
            _txt.Clear()
        Else
            _txt.Text = ToDFNum(_txt.Text)
            _txt.SelectAll()
        End If
    End Sub
    '============================== SHIP CHECK MOUSE UP
    'TRIGER WHEN SHIP CHECK MOUSE UP
    Public Sub MyMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles K_SHIP.MouseUp
        ' MouseUp is used rather than CheckedChanged, so only a user click reruns this. ClearDefault runs on
        ' every row first and SetDefault then runs only on rows IsShownAddress accepts, so unchecking leaves just the
        ' ClearDefault pass. ToList takes a snapshot, so the callbacks may change DT_SHIP.Rows while the
        ' loop runs.
        DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ClearDefault)
        If K_SHIP.Checked = True Then
            DT_SHIP.Rows.Cast(Of DataRow).Where(AddressOf IsShownAddress).ToList.ForEach(AddressOf SetDefault)
        End If
    End Sub
    '============================== DOUBLE LEAVE
    'TRIGER WHEN DOUBLE LEAVE
    Public Sub MyLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_CREDIT.Leave
        Dim _txt As TextBox = TryCast(sender, TextBox)
        _txt.Text = ToDoubleFormat(_txt.Text, P_DEC_AMT)
    End Sub

    '============================== CTMS ATTACH CLICK
    'TRIGER WHEN CTMS ATTACH CLICK
    Public Sub MyAttachCTMS_Click(sender As Object, e As EventArgs) Handles CTMS_ATTACH.Click
        ' The first cell of the IMG_PATH row in dorvolio_sys_config is read; COALESCE turns a null
        ' var_name into an empty string. That directory must exist, but files are copied
        ' elsewhere.
        Dim _Dir As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
        If DirectoryExists(_Dir) Then
            Dim oFile As New OpenFileDialog
            oFile.Filter = "(Image Files)|*.jpg;*.jpeg;*.jpe;*.png;*.bmp;*.gif;*.ico" & "|JPEG |*.jpg;*.jpeg;*.jpe" & "|PNG |*.png" & "|BMP |*.bmp" & "|GIF |*.gif" & "|ICO |*.ico"

            If oFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' _Dir is reused: the destination is File\IMG\MT_EMP under the application folder,
                ' created when it does not exist.
                _Dir = Application.StartupPath & "\File\IMG\MT_EMP"
                If DirectoryExists(_Dir) = False Then
                    IO.Directory.CreateDirectory(_Dir)
                End If
                _Dir = _Dir & "\" & IO.Path.GetFileName(oFile.FileName)
                ' The copy is skipped when the chosen file already sits at the destination.
                ' Otherwise it overwrites a file of the same name; picking a.png from anywhere
                ' replaces MT_EMP\a.png.
                If oFile.FileName <> _Dir Then
                    My.Computer.FileSystem.CopyFile(oFile.FileName, _Dir, True)
                End If
                ' The menu's SourceControl is the picture box that opened it, so the same menu
                ' items serve whichever box was right-clicked.
                Dim _Parent As PictureBox = CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
                _Parent.ImageLocation = _Dir
            End If
        Else
            MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg)
        End If

    End Sub
    '============================== OPEN PICTURE CLICK
    'TRIGER WHEN OPEN PICTURE CLICK
    Public Sub MyAttachPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMS_OPEN.Click, P_PIC1.Click, P_PIC2.Click
        ' Every exception here is caught and dropped without a message.
        Try
            Dim _picutre As PictureBox = Nothing
            ' From the context menu the box comes from SourceControl; a direct click on P_PIC1 or
            ' P_PIC2 passes the box itself.
            If sender Is CTMS_OPEN Then
                _picutre = CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
            Else
                _picutre = TryCast(sender, PictureBox)
            End If
            ' An existing file is opened through Process.Start; a path to a missing file is
            ' cleared from the box.
            If FileExists(_picutre.ImageLocation) Then
                Process.Start(_picutre.ImageLocation, False)
            Else
                _picutre.ImageLocation = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    '============================== RIGH_CLICK REMOVE PIC_BOX 
    'TRIGER RIGH_CLICK REMOVE PIC_BOX 
    Public Sub MyRemove_Click(sender As Object, e As EventArgs) Handles CTMS_REMOVE.Click
        Dim _Parent As PictureBox = CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
        ' Only the stored path is cleared; the copied file stays in File\IMG\MT_EMP.
        _Parent.ImageLocation = Nothing
    End Sub
#End Region
    Public Sub MyLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles L_LINKCREDIT.LinkClicked, L_LINKDUEDATE.LinkClicked

        ' Both dialogs need an active row, with tin_inactive 0, in dorvolio_mt_emp whose var_id
        ' matches the trimmed T_ID; otherwise a Not_Found notice is shown and nothing opens.
        If Exist("dorvolio_mt_emp", "var_id", {"var_id", "=", T_ID.Text.Trim, "AND", "tin_inactive", "=", 0}, New String() {"employee", T_ID.Text.Trim}, False) = False Then
            Loading_Message(MSG_TYPE.INFO, MSG_KEY.Not_Found, "Employee")
            Exit Sub
        End If

        Try
            If sender Is L_LINKCREDIT Then
                ' Any open MT_TEM_TC child is closed first, so it is not left beside the modal
                ' instance made below.
                Dim _Chil As Form = GetChild("MT_TEM_TC", "MT_TEM_TC")
                If IsNothing(_Chil) = False Then _Chil.Close()
                Dim MyFrm As New MT_TEM_TC
                With MyFrm
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    .MinimizeBox = False
                    .MaximizeBox = False
                    ' The dialog starts as a new record tied to this employee's ID and English
                    ' name, with C_TYPE index 2. Those fields, B_CUS, delete and attach are then
                    ' disabled so the owner and type stay fixed.
                    .M_SAVE.Tag = ""
                    .T_ID.Text = "***NEW***"
                    .T_CUS.Text = T_ID.Text.Trim
                    .T_CUS_NAME.Text = T_NAME_EN.Text.Trim
                    .C_TYPE.SelectedIndex = 2
                End With
                EnableCtrl(False, {MyFrm.T_CUS, MyFrm.B_CUS, MyFrm.C_TYPE})
                EnableCtrl(False, MyFrm.M_DELETE, MyFrm.M_ATTACH)
                MyFrm.MyCurrency(False)
                ' The queued TAB is handled once ShowDialog runs its message loop, moving focus
                ' off the dialog's first control.
                SendKeys.Send("{TAB}")

                ' Only an OK result reloads this employee, by writing ARR_INDEX slot 0 and
                ' clicking B_N; the dialog is disposed either way.
                If MyFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ARR_INDEX(0) = INDEX_NUM("dorvolio_mt_emp", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
                MyFrm.Dispose()
                MyFrm = Nothing
            Else
                ' The due-date branch matches the credit branch with MT_TEM_ODD and no MyCurrency
                ' call.
                Dim _Chil As Form = GetChild("MT_TEM_ODD", "MT_TEM_ODD")
                If IsNothing(_Chil) = False Then _Chil.Close()
                Dim MyFrm As New MT_TEM_ODD
                With MyFrm
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    .MinimizeBox = False
                    .MaximizeBox = False
                    .M_SAVE.Tag = ""
                    .T_ID.Text = "***NEW***"
                    .T_CUS.Text = T_ID.Text.Trim
                    .T_CUS_NAME.Text = T_NAME_EN.Text.Trim
                    .C_TYPE.SelectedIndex = 2
                End With
                EnableCtrl(False, {MyFrm.T_CUS, MyFrm.B_CUS, MyFrm.C_TYPE})
                EnableCtrl(False, MyFrm.M_DELETE, MyFrm.M_ATTACH)
                SendKeys.Send("{TAB}")

                If MyFrm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ARR_INDEX(0) = INDEX_NUM("dorvolio_mt_emp", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
                MyFrm.Dispose()
                MyFrm = Nothing
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERROR_, ex.Message)
        End Try
    End Sub

End Class
