' Handles the field-level events of the vendor form. Pressing Enter in a lookup box opens an
' embedded SHOW grid fed by a stored procedure chosen per box, and CTRL records which box asked.
' Double-clicking a document row opens the matching AP form, fills its ARR_INDEX slot and then
' clicks its B_N, and the link labels use the same pattern to reload this vendor after a dialog
' returns OK. The picture menu copies one image into a fixed folder and sets UploadFile. The ship
' check box writes the current term, method and date range into DT_SHIP rows, using the controls'
' Tag values as column names.
Imports CustomClass.CustomModule

Partial Public Class MT_VEN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True after a picture is attached and False after it is removed; nothing else in this
    ''' file reads it.
    ''' </summary>
    Dim UploadFile As Boolean

    ''' <summary>
    ''' Shared Enter handler for the six lookup boxes: it builds a SHOW form, wires its grid events,
    ''' picks the procedure from the sender, then either closes, auto-selects or waits, depending on
    ''' the row count.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _
        T_CUS_GRO.KeyPress, T_ACC.KeyPress, T_CUR.KeyPress, T_METH.KeyPress, T_TERM.KeyPress, T_ID.KeyPress
        Try
            ' Only Enter (character 13) opens the lookup; every other key passes through
            ' untouched.
            If e.KeyChar = Chr(13) Then
                ' The default offset adds TC.Top + TP1.Top and TP1.Left to the box's own position;
                ' for example, with TC.Top 40, TP1.Top 22 and a box Bottom of 100, the grid top is
                ' 40 + 22 + 100 - 1 = 161.
                Dim Y As Integer = TC.Top + TP1.Top
                Dim X As Integer = TP1.Left
                ' These three boxes are placed with no offset, so their grid sits directly under
                ' the box's own coordinates.
                If sender Is T_ID Or sender Is T_CUR Or sender Is T_CUS_GRO Then Y = 0 : X = 0
                Dim F As New CustomClass.SHOW()
                ' A Form must have TopLevel set to False before it can be added to Me.Controls;
                ' otherwise WinForms throws.
                F.TopLevel = False
                F.Pro_TextBox = sender
                F.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Bottom + AnchorStyles.Right
                F.Location = New Point(sender.Left + X, Y + sender.Bottom - 1)
                ' The grid stretches from the box's left edge to TC's right edge.
                F.Width = TC.Right - sender.Left - X
                ' The grid is found by its control name "dgv" so that its double-click and key
                ' events can be hooked.
                Dim Temp_Form = TryCast(F.Controls("dgv"), CustomClass.CustomDataGridView)
                AddHandler F.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_Form.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_Form.KeyDown, AddressOf Temp_GridView_KeyDown
                ' CTRL is set before the grid opens, so it already holds the requesting box when
                ' the grid's handlers run; each branch passes the trimmed text and a flag, which
                ' is "FALSE" only for T_ID.
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                    F.Pro_Param.Add(T_ID.Text.Trim)
                    F.Pro_Param.Add("FALSE")
                ElseIf sender Is T_CUS_GRO Then
                    CTRL = CTRL_KEYPRESS.T_CUS_GRO
                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN_GRO"
                    F.Pro_Param.Add(T_CUS_GRO.Text.Trim)
                    F.Pro_Param.Add("TRUE")
                ElseIf sender Is T_TERM Then
                    CTRL = CTRL_KEYPRESS.T_TERM
                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    F.Pro_Param.Add(T_TERM.Text.Trim)
                    F.Pro_Param.Add("TRUE")
                ElseIf sender Is T_METH Then
                    CTRL = CTRL_KEYPRESS.T_METH
                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    F.Pro_Param.Add(T_METH.Text.Trim)
                    F.Pro_Param.Add("TRUE")
                ElseIf sender Is T_ACC Then
                    CTRL = CTRL_KEYPRESS.T_ACC
                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    F.Pro_Param.Add(T_ACC.Text.Trim)
                    F.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CUR Then
                    CTRL = CTRL_KEYPRESS.T_CUR
                    F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                    F.Pro_Param.Add(T_CUR.Text.Trim)
                    F.Pro_Param.Add("TRUE")
                End If
                With F
                    Me.Controls.Add(F)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no rows, the grid closes and message (3, 12) is shown; with exactly one
                    ' row, it is chosen at once through DoubleClick_KeyPress; with more rows, the
                    ' grid stays open for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(3, 12)
                        Case 1
                            Call DoubleClick_KeyPress(Temp_Form)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' Any failure while building or showing the lookup is reported with the exception text
            ' instead of being thrown.
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub

    Public Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        C_RANGE.SelectedIndexChanged
        ' Choosing a range recomputes both D_DF and D_DT through LoadSysDateRange.
        If sender Is C_RANGE Then LoadSysDateRange(C_RANGE, D_DF, D_DT)
    End Sub

    ''' <summary>
    ''' Each check box disables its own link label while checked and enables it when unchecked; for
    ''' example, checking K_CREDIT disables L_LINKCREDIT.
    ''' </summary>
    Public Sub K_CREDIT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        K_DUEDATE.CheckedChanged, K_CREDIT.CheckedChanged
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

    ''' <summary>
    ''' Item 0 of C_LIST works as an "all" toggle for items 1 to 5, so the list must hold at least
    ''' six items. Running on both MouseDown and MouseUp keeps item 0 in step after the check state
    ''' changes.
    ''' </summary>
    Public Sub MouseUpAndDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
        C_LIST.MouseDown, C_LIST.MouseUp
        Dim i As Integer, k As Integer, j As Integer
        ' When item 0 is the selected item, its check state is copied to items 1 through 5.
        If C_LIST.SelectedIndex = 0 Then
            If C_LIST.GetItemChecked(0) = True Then
                For i = 1 To 5
                    C_LIST.SetItemChecked(i, True)
                Next
            Else
                For k = 1 To 5
                    C_LIST.SetItemChecked(k, False)
                Next
            End If
        Else
            ' Otherwise, item 0 is checked only if all five other items are; for example, items 0
            ' to 5 checked gives 6 - 1 = 5, so item 0 stays checked, while items 0 to 4 checked
            ' gives 5 - 1 = 4, so item 0 is cleared.
            j = C_LIST.CheckedIndices.Count
            If C_LIST.GetItemChecked(0) = True Then j -= 1
            If j = 5 Then
                C_LIST.SetItemChecked(0, True)
            Else
                C_LIST.SetItemChecked(0, False)
            End If
        End If
    End Sub

    Public Sub CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
        DGV.CellDoubleClick
        ' Row -1 is the header, so double-clicking it does nothing.
        If e.RowIndex <> -1 Then
            Dim R As DataGridViewRow
            R = DGV.Rows(e.RowIndex)
            ' Column 0 holds the document type code and column 2 holds the key handed to
            ' INDEX_NUM; any code not listed below is ignored.
            Select Case R.Cells.Item(0).Value
                Case "AP-PO"
                    ' When MyPermission returns True, the handler exits without opening the form.
                    If MyPermission(0, 0, "AP_PO") = True Then
                        Exit Sub
                    End If
                    Dim FRM As Form
                    Dim CLS As Lib1.AP_PO = Nothing
                    ' An already open AP_PO child is reused; a new one is created only when
                    ' GetChild returns Nothing.
                    FRM = GetChild("AP_PO", "AP_PO")
                    If IsNothing(FRM) = True Then
                        CLS = New Lib1.AP_PO
                    Else
                        CLS = FRM
                    End If
                    With CLS
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ' Each type has its own ARR_INDEX slot (6 PO, 7 IN, 8 RET, 9 DN, 10 PY),
                        ' filled before B_N.PerformClick so the value is set when that button's
                        ' handler runs.
                        ARR_INDEX(6) = INDEX_NUM("dorvolio_ap_po", R.Cells(2).Value)
                        .B_N.PerformClick()
                    End With
                Case "AP-IN"
                    If MyPermission(0, 0, "AP_IN") = True Then
                        Exit Sub
                    End If
                    Dim FRM As Form
                    Dim CLS As Lib1.AP_IN = Nothing
                    FRM = GetChild("AP_IN", "AP_IN")
                    If IsNothing(FRM) = True Then
                        CLS = New Lib1.AP_IN
                    Else
                        CLS = FRM
                    End If
                    With CLS
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", R.Cells(2).Value)
                        .B_N.PerformClick()
                    End With
                Case "AP-RET"
                    If MyPermission(0, 0, "AP_RET") = True Then
                        Exit Sub
                    End If
                    Dim FRM As Form
                    Dim CLS As Lib1.AP_RET = Nothing
                    FRM = GetChild("AP_RET", "AP_RET")
                    If IsNothing(FRM) = True Then
                        CLS = New Lib1.AP_RET
                    Else
                        CLS = FRM
                    End If
                    With CLS
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", R.Cells(2).Value)
                        .B_N.PerformClick()
                    End With
                Case "AP-DN"
                    If MyPermission(0, 0, "AP_DN") = True Then
                        Exit Sub
                    End If
                    Dim FRM As Form
                    Dim CLS As Lib1.AP_DN = Nothing
                    FRM = GetChild("AP_DN", "AP_DN")
                    If IsNothing(FRM) = True Then
                        CLS = New Lib1.AP_DN
                    Else
                        CLS = FRM
                    End If
                    With CLS
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", R.Cells(2).Value)
                        .B_N.PerformClick()
                    End With
                Case "AP-PY"
                    If MyPermission(0, 0, "AP_PY") = True Then
                        Exit Sub
                    End If
                    Dim FRM As Form
                    Dim CLS As Lib1.AP_PY = Nothing
                    FRM = GetChild("AP_PY", "AP_PY")
                    If IsNothing(FRM) = True Then
                        CLS = New Lib1.AP_PY
                    Else
                        CLS = FRM
                    End If
                    With CLS
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", R.Cells(2).Value)
                        .B_N.PerformClick()
                    End With
            End Select
        End If
    End Sub

    Public Sub MyKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_CREDIT.KeyPress
        ' DoubleInput decides which keystrokes T_CREDIT accepts.
        DoubleInput(e, sender)
    End Sub

    Public Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T_CREDIT.MouseDown
        Dim txt_obj As TextBox = TryCast(sender, TextBox)
        ' A zero amount clears the box so typing starts fresh; otherwise the text is reformatted
        ' with ToDFNum and fully selected, so new typing replaces it.
        If ToDouble(txt_obj.Text, 2) = 0 Then
            txt_obj.Clear()
        Else
            txt_obj.Text = ToDFNum(txt_obj.Text)
            txt_obj.SelectAll()
        End If
    End Sub

    Public Sub MyMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles K_SHIP.MouseUp
        ' First, every DT_SHIP row is reset in the columns named by each control's Tag, so
        ' unchecking K_SHIP leaves no row holding old values.
        DT_SHIP.Rows.Cast(Of DataRow)() _
        .ToList() _
        .ForEach(Sub(F)
                     F(K_SHIP.Tag) = 0
                     F(T_TERM.Tag) = ""
                     F(T_METH.Tag) = ""
                     F(D_DF.Tag) = Nothing
                     F(D_DT.Tag) = Nothing
                     F(C_RANGE.Tag) = ""
                 End Sub)
        ' When the box is checked, only rows whose ROW_ORDER is 1 receive 2 and the current term,
        ' method, dates and range text.
        If K_SHIP.Checked = True Then
            DT_SHIP.Rows.Cast(Of DataRow)() _
            .Where(Function(F) _
                       ToInteger(F("ROW_ORDER")) = 1) _
            .ToList() _
            .ForEach(Sub(F)
                         F(K_SHIP.Tag) = 2
                         F(T_TERM.Tag) = T_TERM.Text.Trim
                         F(T_METH.Tag) = T_METH.Text.Trim
                         F(D_DF.Tag) = D_DF.Value.Date
                         F(D_DT.Tag) = D_DT.Value.Date
                         F(C_RANGE.Tag) = Trim(C_RANGE.Text.Trim)
                     End Sub)
        End If
    End Sub

    Public Sub MyLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_CREDIT.Leave
        Dim txt_obj As TextBox = TryCast(sender, TextBox)
        ' On leaving the box, the amount is rounded and formatted to P_DEC_AMT decimal places.
        txt_obj.Text = ToDoubleFormat(txt_obj.Text, CInt(P_DEC_AMT))
    End Sub

    Public Sub MyAttachCTMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMS_ATTACH.Click
        ' The first cell of the sys_config row with var_id IMG_PATH is checked as a directory
        ' before any dialog is shown; if it is absent, only a message appears.
        Dim _PATH As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", , {"var_id", "=", "IMG_PATH"})(0)(0)
        If DirectoryExists(_PATH) = True Then
            Dim [OF] As New OpenFileDialog
            [OF].Filter = "(Image Files)|*.jpg;*.jpeg;*.jpe;*.png;*.bmp;*.gif;*.ico|" _
                      & "JPEG |*.jpg;*.jpeg;*.jpe|" _
                      & "PNG |*.png|" _
                      & "BMP |*.bmp|" _
                      & "GIF |*.gif|" _
                      & "ICO |*.ico"
            If [OF].ShowDialog() = DialogResult.OK Then
                ' The image itself goes into the fixed MT_VEN folder under the application's
                ' startup path, not into the configured path.
                _PATH = Application.StartupPath & "\File\IMG\MT_VEN"
                If DirectoryExists(_PATH) = True AndAlso System.IO.Path.GetDirectoryName([OF].FileName) <> _PATH Then
                    ' The folder is emptied on every attach of a picture from outside it, so it
                    ' holds at most one picture, named 1 plus the source extension, for example 1.png.
                    My.Computer.FileSystem.DeleteDirectory(_PATH, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
                My.Computer.FileSystem.CreateDirectory(_PATH)
                ' A file picked from inside that folder is not copied; only its target name is
                ' rebuilt as 1 plus its extension.
                If System.IO.Path.GetDirectoryName([OF].FileName) <> _PATH Then
                    _PATH = _PATH & "\" & "1" & System.IO.Path.GetExtension([OF].FileName)
                    My.Computer.FileSystem.CopyFile([OF].FileName, _PATH, True)
                Else
                    _PATH = _PATH & "\" & "1" & System.IO.Path.GetExtension([OF].FileName)
                End If
                ' The target PictureBox is the control whose context menu was opened, reached
                ' through the menu item's Owner and then SourceControl.
                CType(CType(CType(sender, ToolStripMenuItem) _
                     .Owner, ContextMenuStrip) _
                     .SourceControl, PictureBox) _
                     .ImageLocation = _PATH
                UploadFile = True
            End If
        Else
            MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg)
        End If
    End Sub

    ''' <summary>
    ''' Clicking the picture or the Open item opens the file with its associated program; if the
    ''' file no longer exists, the stale ImageLocation is cleared instead.
    ''' </summary>
    Public Sub MyAttachPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_PIC.Click, CTMS_OPEN.Click
        If FileExists(P_PIC.ImageLocation) Then
            Process.Start(P_PIC.ImageLocation, False)
        Else
            P_PIC.ImageLocation = Nothing
        End If
    End Sub

    Public Sub MyRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMS_REMOVE.Click
        Dim _PIC As PictureBox
        Dim _PATH As String
        ' The PictureBox is resolved from the context menu, just as in the attach handler.
        _PIC = CType(CType(CType(sender, ToolStripMenuItem) _
               .Owner, ContextMenuStrip) _
               .SourceControl, PictureBox)
        _PATH = Application.StartupPath & "\File\IMG\MT_VEN"
        If DirectoryExists(_PATH) = True Then
            ' Removal deletes the whole MT_VEN folder, which also drops any earlier picture kept
            ' there.
            My.Computer.FileSystem.DeleteDirectory(_PATH, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        _PIC.ImageLocation = Nothing
        UploadFile = False
    End Sub

    Public Sub MyLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles L_LINKDUEDATE.LinkClicked, L_LINKCREDIT.LinkClicked
        Dim TB As String = "dorvolio_mt_ven", F As String = "var_id"
        ' The vendor must exist with tin_inactive = 0; ARG supplies the wording used by Exist for
        ' its message.
        Dim WH As Object() = New Object() {"var_id", "=", T_ID.Text.Trim, "AND", "tin_inactive", "=", 0}
        Dim ARG As String() = {"vendor", T_ID.Text.Trim}
        If Not Exist(TB, F, WH, ARG, False) Then
            Loading_Message(MSG_TYPE.Message, MSG_KEY.Exist_Data, "vendor")
        Else
            Try
                If sender Is L_LINKCREDIT Then
                    ' Any open instance of the dialog is closed first, so the modal dialog below
                    ' is always a fresh one.
                    Dim FRM As Form = GetChild("MT_TEM_TC", "MT_TEM_TC")
                    If Not IsNothing(FRM) Then
                        FRM.Close()
                    End If
                    Dim CLS As New MT_TEM_TC
                    With CLS
                        .FormBorderStyle = FormBorderStyle.FixedSingle
                        .MinimizeBox = False
                        .MaximizeBox = False
                        .M_SAVE.Tag = ""
                        ' The dialog opens on a new record marked ***NEW***, prefilled with this
                        ' vendor's ID, English name and currency, and the vendor and type controls
                        ' are locked.
                        .T_ID.Text = "***NEW***"
                        .T_CUS.Text = T_ID.Text.Trim
                        .T_CUS_NAME.Text = T_NAME_EN.Text.Trim
                        .T_CUR.Text = T_CUR.Text.Trim
                        .T_RF.T_2.Text = T_CUR.Text.Trim
                        .C_TYPE.SelectedIndex = 0
                        EnableCtrl(False, .T_CUS, .B_CUS, .C_TYPE)
                        EnableCtrl(False, .M_DELETE, .M_ATTACH)
                        .MyCurrency(False)
                        ' The TAB keystroke is queued before ShowDialog and is processed once the
                        ' dialog's message loop runs, which moves focus off the first control.
                        SendKeys.Send("{TAB}")
                        ' Only an OK result reloads this vendor, by storing its index in
                        ' ARR_INDEX(1) and clicking B_N.
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", T_ID.Text.Trim)
                            B_N.PerformClick()
                        End If
                    End With
                Else
                    ' The due-date dialog follows the same steps as the credit dialog, except that
                    ' no currency is set and MyCurrency is not called.
                    Dim FRM As Form = GetChild("MT_TEM_ODD", "MT_TEM_ODD")
                    If Not IsNothing(FRM) Then
                        FRM.Close()
                    End If
                    Dim CLS As New MT_TEM_ODD
                    With CLS
                        .FormBorderStyle = FormBorderStyle.FixedSingle
                        .MinimizeBox = False
                        .MaximizeBox = False
                        .M_SAVE.Tag = ""
                        .T_ID.Text = "***NEW***"
                        .T_CUS.Text = T_ID.Text.Trim
                        .T_CUS_NAME.Text = T_NAME_EN.Text.Trim
                        .C_TYPE.SelectedIndex = 0
                        EnableCtrl(False, .T_CUS, .B_CUS, .C_TYPE)
                        EnableCtrl(False, .M_DELETE, .M_ATTACH)
                        SendKeys.Send("{TAB}")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", T_ID.Text.Trim)
                            B_N.PerformClick()
                        End If
                    End With
                End If
            Catch ex As Exception
                ' Errors raised while the dialog is prepared or shown are reported with the
                ' exception text.
                Loading_Message(MSG_TYPE.Error, MSG_KEY.Is_Error, ex.Message)
            End Try
        End If
    End Sub

End Class
