' Drives the field events of the customer maintenance form. Pressing Enter in a code box opens an
' embedded SHOW lookup grid that is fed by a named stored procedure, and double-clicking a
' document row opens the matching AR form at that document. Moving to a record in another form
' goes through the shared ARR_INDEX slots: a slot is filled with INDEX_NUM for a table and number,
' then that form's B_N button is clicked. The credit amount box, the picture attachment and the
' term links each keep their own small cycle. Credit input is filtered on key press, unformatted
' on mouse down and reformatted on leave. The picture lives in one folder under the startup path,
' with UploadFile showing whether one is set. The term dialogs open modally only for an existing
' active customer.
Imports System.IO
Imports CustomClass
Imports Lib2
Partial Public Class MT_CUS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Enter (character 13) opens a lookup, and every other key passes through untouched. The
    ''' popup is a SHOW form embedded as a child control of this form. It is placed just under the
    ''' box that was pressed and stretched to the right edge of TC.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CUR.KeyPress, T_CUS_GRO.KeyPress, T_CUS_ZONE.KeyPress, T_METH.KeyPress, T_PRICECODE.KeyPress, T_ACC.KeyPress, T_TERM.KeyPress
        Try
            If e.KeyChar <> Chr(13) Then Exit Sub
            Dim iX, iY As Integer
            ' Boxes on the tab page need the TC and TP1 offsets to map their position onto the
            ' form. The four boxes named on the next line take no offset. For example, a tab-page
            ' box with Left 100 and a TP1.Left of 4 puts the popup at X 104.
            iY = TC.Top + TP1.Top
            iX = TP1.Left
            If sender Is T_ID Or sender Is T_CUR Or sender Is T_PRICECODE Or sender Is T_CUS_GRO Then iY = 0 : iX = 0
            Dim _Temp As New SHOW
            ' TopLevel must be False before the form can be added to Me.Controls further down,
            ' because WinForms rejects adding a top-level control to a Controls collection.
            _Temp.TopLevel = False
            _Temp.Pro_TextBox = sender
            _Temp.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            _Temp.Location = New Point(sender.Left + iX, iY + sender.Bottom - 1)
            _Temp.Width = TC.Right - sender.Left - iX

            Dim _Tmp As SHOW = _Temp
            Dim _Grid As CustomDataGridView = TryCast(_Tmp.Controls("dgv"), CustomDataGridView)
            AddHandler _Temp.FormClosing, AddressOf Temp_Form_Closing
            AddHandler _Grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
            AddHandler _Grid.KeyDown, AddressOf Temp_GridView_KeyDown
            ' CTRL is form-level state set before the popup opens, so it is still set while the
            ' popup's grid and closing handlers run. Each box supplies a stored-procedure name and
            ' a parameter list of its trimmed text plus a flag string. Only T_ID passes "FALSE".
            If sender Is T_ID Then
                CTRL = CTRL_KEYPRESS.T_ID
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                _Tmp.Pro_Param.Add(T_ID.Text.Trim)
                _Tmp.Pro_Param.Add("FALSE")
            ElseIf sender Is T_CUS_GRO Then
                CTRL = CTRL_KEYPRESS.T_CUS_GRO
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_GRO"
                _Tmp.Pro_Param.Add(T_CUS_GRO.Text.Trim)
                _Tmp.Pro_Param.Add("TRUE")
            ElseIf sender Is T_CUS_ZONE Then
                CTRL = CTRL_KEYPRESS.T_CUS_ZONE
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_ZONE"
                _Tmp.Pro_Param.Add(T_CUS_ZONE.Text.Trim)
                _Tmp.Pro_Param.Add("TRUE")
            ElseIf sender Is T_TERM Then
                CTRL = CTRL_KEYPRESS.T_TERM
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                _Tmp.Pro_Param.Add(T_TERM.Text.Trim)
                _Tmp.Pro_Param.Add("TRUE")
            ElseIf sender Is T_METH Then
                CTRL = CTRL_KEYPRESS.T_METH
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                _Tmp.Pro_Param.Add(T_METH.Text.Trim)
                _Tmp.Pro_Param.Add("TRUE")
            ElseIf sender Is T_PRICECODE Then
                CTRL = CTRL_KEYPRESS.T_PRI_COD
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                _Tmp.Pro_Param.Add(T_PRICECODE.Text.Trim)
                _Tmp.Pro_Param.Add("TRUE")
            ElseIf sender Is T_ACC Then
                CTRL = CTRL_KEYPRESS.T_ACC
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                _Tmp.Pro_Param.Add(T_ACC.Text.Trim)
                _Tmp.Pro_Param.Add("TRUE")
            ElseIf sender Is T_CUR Then
                CTRL = CTRL_KEYPRESS.T_CUR
                _Tmp.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                _Tmp.Pro_Param.Add(T_CUR.Text.Trim)
                _Tmp.Pro_Param.Add("TRUE")
            End If

            ' The popup must be added to Controls and shown before its grid rows are counted. With
            ' no rows it is closed at once and a message is shown. With exactly one row, the grid
            ' goes straight to DoubleClick_KeyPress without waiting for the user. Two or more rows
            ' leave the popup open for a choice.
            With _Temp
                Me.Controls.Add(_Temp)
                .BringToFront()
                .Show()
                .DGV.Focus()
                Select Case .DGV.RowCount
                    Case 0
                        _Temp.Close()
                        Loading_Message(3, 12)
                    Case 1
                        DoubleClick_KeyPress(_Grid)
                End Select
            End With
        Catch ex As Exception
            ' Any failure while building or filling the popup is reported through Loading_Message
            ' with the exception text instead of leaving the event.
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each change of C_RANGE refills the date pair D_DF and D_DT through LoadSysDateRange.
    ''' </summary>
    Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_RANGE.SelectedIndexChanged
        If sender Is C_RANGE Then LoadSysDateRange(C_RANGE, D_DF, D_DT)
    End Sub
    ''' <summary>
    ''' Checking K_CREDIT disables L_LINKCREDIT, and checking K_DUEDATE disables L_LINKDUEDATE;
    ''' unchecking enables the link again. Any sender that is not K_CREDIT is taken as K_DUEDATE.
    ''' </summary>
    Sub K_CREDIT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_CREDIT.CheckedChanged, K_DUEDATE.CheckedChanged
        If sender Is K_CREDIT Then
            If CType(sender, CheckBox).Checked = True Then
                L_LINKCREDIT.Enabled = False
            Else
                L_LINKCREDIT.Enabled = True
            End If
        Else
            If CType(sender, CheckBox).Checked = True Then
                L_LINKDUEDATE.Enabled = False
            Else
                L_LINKDUEDATE.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Item 0 of C_LIST acts as a select-all for items 1 to 6, so the list needs at least seven
    ''' items. Running on both mouse events syncs item 0 again whichever event changes the check
    ''' state.
    ''' </summary>
    Sub MouseUpAndDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C_LIST.MouseUp, C_LIST.MouseDown
        ' Selecting item 0 copies its check state to items 1 to 6.
        If C_LIST.SelectedIndex = 0 Then
            If C_LIST.GetItemChecked(0) = True Then
                For i = 1 To 6
                    C_LIST.SetItemChecked(i, True)
                Next
            Else
                For i = 1 To 6
                    C_LIST.SetItemChecked(i, False)
                Next
            End If
        Else
            ' Otherwise item 0 follows the others: the checked count, less item 0 itself, must be
            ' 6 for it to be checked. Example: items 0 to 6 all checked, then item 3 unchecked,
            ' gives a count of 6, minus 1 for item 0, which is 5, so item 0 is cleared.
            Dim iTotal As Integer = C_LIST.CheckedIndices.Count
            If C_LIST.GetItemChecked(0) = True Then iTotal = iTotal - 1
            If iTotal = 6 Then
                C_LIST.SetItemChecked(0, True)
            Else
                C_LIST.SetItemChecked(0, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Row index -1 is the header row and is ignored. Column 0 holds a document type code and
    ''' column 2 the document number, and unknown codes do nothing. For each known type, the
    ''' matching AR form is reused if GetChild finds it open, otherwise created, then shown inside
    ''' the MDI parent F.
    ''' </summary>
    Sub CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If e.RowIndex <> -1 Then
            Dim _Row As DataGridViewRow = DGV.Rows(e.RowIndex)
            Select Case _Row.Cells(0).Value
                Case "AR-QUO"
                    ' A True result from MyPermission ends the handler before any form is opened,
                    ' and the same check guards every case below.
                    If MyPermission(FrmRep.NONE, Permission.None, "AR_QUO") = True Then Exit Sub
                    Dim _FrmChild As Form = GetChild("AR_QUO", "AR_QUO")
                    Dim _Frm As AR_QUO = Nothing
                    If IsNothing(_FrmChild) Then
                        _Frm = New AR_QUO
                    Else
                        _Frm = _FrmChild
                    End If
                    With _Frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ' The opened form is positioned through the shared ARR_INDEX slot, so the
                        ' slot must be filled before B_N is clicked. Each document type uses its
                        ' own slot (12, 13, 14, 17, 18, 21) and its own table name.
                        ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", CStr(_Row.Cells(2).Value), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-SO"
                    If MyPermission(FrmRep.NONE, Permission.None, "AR_SO") = True Then Exit Sub
                    Dim _FrmChild As Form = GetChild("AR_SO", "AR_SO")
                    Dim _Frm As AR_SO = Nothing
                    If IsNothing(_FrmChild) Then
                        _Frm = New AR_SO
                    Else
                        _Frm = _FrmChild
                    End If
                    With _Frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", CStr(_Row.Cells(2).Value), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-IN"
                    If MyPermission(FrmRep.NONE, Permission.None, "AR_IN") = True Then Exit Sub
                    Dim _FrmChild As Form = GetChild("AR_IN", "AR_IN")
                    Dim _Frm As AR_IN = Nothing
                    If IsNothing(_FrmChild) Then
                        _Frm = New AR_IN
                    Else
                        _Frm = _FrmChild
                    End If
                    With _Frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", CStr(_Row.Cells(2).Value), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-RET"
                    If MyPermission(FrmRep.NONE, Permission.None, "AR_RET") = True Then Exit Sub
                    Dim _FrmChild As Form = GetChild("AR_RET", "AR_RET")
                    Dim _Frm As AR_RET = Nothing
                    If IsNothing(_FrmChild) Then
                        _Frm = New AR_RET
                    Else
                        _Frm = _FrmChild
                    End If
                    With _Frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(17) = INDEX_NUM("dorvolio_ar_ret", CStr(_Row.Cells(2).Value), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-CN"
                    If MyPermission(FrmRep.NONE, Permission.None, "AR_CN") = True Then Exit Sub
                    Dim _FrmChild As Form = GetChild("AR_CN", "AR_CN")
                    Dim _Frm As AR_CN = Nothing
                    If IsNothing(_FrmChild) Then
                        _Frm = New AR_CN
                    Else
                        _Frm = _FrmChild
                    End If
                    With _Frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(18) = INDEX_NUM("dorvolio_ar_cn", CStr(_Row.Cells(2).Value), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-PY"
                    If MyPermission(FrmRep.NONE, Permission.None, "AR_PY") = True Then Exit Sub
                    Dim _FrmChild As Form = GetChild("AR_PY", "AR_PY")
                    Dim _Frm As AR_PY = Nothing
                    If IsNothing(_FrmChild) Then
                        _Frm = New AR_PY
                    Else
                        _Frm = _FrmChild
                    End If
                    With _Frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", CStr(_Row.Cells(2).Value), "")
                        .B_N.PerformClick()
                    End With
            End Select
        End If
    End Sub
    Sub MyKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_CREDIT.KeyPress
        ' Key filtering for T_CREDIT is left entirely to DoubleInput.
        DoubleInput(e, sender)
    End Sub
    Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T_CREDIT.MouseDown
        With CType(sender, TextBox)
            ' On mouse down, an amount that reads as zero at 2 decimals, such as "0.00", empties
            ' the box for fresh typing. Any other amount is swapped for its ToDFNum form and fully
            ' selected so typing replaces it.
            If ToDouble(.Text, 2) = 0.0 Then
                .Clear()
            Else
                .Text = ToDFNum(.Text)
                .SelectAll()
            End If
        End With
    End Sub
    Sub MyMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles K_SHIP.MouseUp
        ' Every ship-to row is reset to non-default first. When K_SHIP is checked, only the row of
        ' the address shown (its var_id is in T_ADDR_NAME.Tag) is marked default. Unchecking leaves
        ' no default.
        DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(x) x("tin_default") = 0)
        If K_SHIP.Checked = True Then
            DT_SHIP.Rows.Cast(Of DataRow).Where(Function(x) Not x Is Nothing AndAlso CStr(x("var_id")) = CStr(T_ADDR_NAME.Tag)).ToList.ForEach(Sub(x) x("tin_default") = 1)
        End If
    End Sub
    Sub MyLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_CREDIT.Leave
        With CType(sender, TextBox)
            ' Leaving T_CREDIT formats the text to P_DEC_AMT decimal places, undoing the change
            ' made on mouse down.
            .Text = ToDoubleFormat(.Text, P_DEC_AMT)
        End With
    End Sub
    Sub MyAttachCTMS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMS_ATTACH.Click
        ' This takes the first row of the IMG_PATH setting, or an empty path if there is none. The
        ' configured folder only decides whether attaching is allowed. The picture itself is
        ' always copied under the startup folder.
        Dim sPath As String = SysConfig("IMG_PATH")
        ' Nothing is attached unless the configured IMG_PATH folder exists; otherwise only a
        ' message is shown.
        If DirectoryExists(sPath) = True Then
            Dim _OFD As New OpenFileDialog()
            _OFD.Filter = "(Image Files)|*.jpg;*.jpeg;*.jpe;*.png;*.bmp;*.gif;*.ico|JPEG |*.jpg;*.jpeg;*.jpe|PNG |*.png|BMP |*.bmp|GIF |*.gif|ICO |*.ico"
            If _OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The destination is fixed under the startup folder, and the path from SysConfig
                ' is not used past the check above.
                sPath = Application.StartupPath & "\File\IMG\MT_CUS"
                If DirectoryExists(sPath) = True AndAlso System.IO.Path.GetDirectoryName(_OFD.FileName) <> sPath Then
                    ' Unless the picture is chosen from it, the folder is emptied and recreated so
                    ' it holds only one picture, always named "1" plus the source extension, for
                    ' example "1.png".
                    My.Computer.FileSystem.DeleteDirectory(sPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
                ' CreateDirectory does nothing when the folder already exists, as it does when the
                ' picture was chosen from inside it.
                My.Computer.FileSystem.CreateDirectory(sPath)
                ' Picking a file already inside the folder skips the copy, and the path still
                ' points at "1" plus the chosen extension.
                If System.IO.Path.GetDirectoryName(_OFD.FileName) <> sPath Then
                    sPath = sPath & "\" & "1" & System.IO.Path.GetExtension(_OFD.FileName)
                    My.Computer.FileSystem.CopyFile(_OFD.FileName, sPath, True)
                Else
                    sPath = sPath & "\" & "1" & System.IO.Path.GetExtension(_OFD.FileName)
                End If
                ' The picture box is the control the context menu was opened on, reached through
                ' the menu item's owner strip. UploadFile = True marks that a picture is now
                ' attached.
                Dim PB As PictureBox = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
                With PB
                    .ImageLocation = sPath
                End With
                UploadFile = True
            End If
        Else
            MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg)
        End If
    End Sub

    Sub MyAttachPic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P_PIC.Click, CTMS_OPEN.Click
        ' A stored location that no longer points to a file is cleared rather than opened. An
        ' existing file is opened by Process.Start with the program the system associates with it.
        If FileExists(P_PIC.ImageLocation) = True Then
            Process.Start(P_PIC.ImageLocation, CStr(False))
        Else
            P_PIC.ImageLocation = Nothing
        End If
    End Sub
    Sub MyRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMS_REMOVE.Click
        ' Removing deletes the whole picture folder, not only the shown file. It then clears the
        ' picture box and resets UploadFile so no upload is pending.
        Dim PB As PictureBox = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
        Dim sPath As String = Application.StartupPath & "\File\IMG\MT_CUS"
        If DirectoryExists(sPath) = True Then
            My.Computer.FileSystem.DeleteDirectory(sPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        PB.ImageLocation = Nothing
        UploadFile = False
    End Sub

    Sub MyLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles L_LINKDUEDATE.LinkClicked, L_LINKCREDIT.LinkClicked
        ' The term dialogs open only for a customer found in dorvolio_mt_cus with tin_inactive 0.
        ' Otherwise Loading_Message reports it and nothing opens.
        If Exist("dorvolio_mt_cus", "var_id", {"var_id", "=", T_ID.Text.Trim, "AND", "tin_inactive", "=", 0}, {"customer", T_ID.Text.Trim}, False) = False Then
            Loading_Message(3, 11, "Customer")
            Exit Sub
        End If
        Try
            ' L_LINKCREDIT opens MT_TEM_TC and the other link opens MT_TEM_ODD, each behind its
            ' own permission check. Any open copy found by GetChild is closed first. The new one
            ' is shown modally inside Using, so it is disposed when done.
            If sender Is L_LINKCREDIT Then
                If MyPermission(FrmRep.NONE, Permission.None, "MT_TEM_TC") = True Then Exit Sub
                Dim _FrmChild As Form = GetChild("MT_TEM_TC", "MT_TEM_TC")
                If IsNothing(_FrmChild) = False Then _FrmChild.Close()
                Using _Frm As MT_TEM_TC = New MT_TEM_TC
                With _Frm
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    .MinimizeBox = False
                    .MaximizeBox = False

                    ' The dialog starts as a new record tied to this customer and currency, with
                    ' C_TYPE at index 1. The customer, type, delete and attach controls are
                    ' disabled so they cannot be changed there.
                    .M_SAVE.Tag = ""
                    .T_ID.Text = "***NEW***"
                    .T_CUS.Text = T_ID.Text.Trim
                    .T_CUS_NAME.Text = T_NAME_EN.Text.Trim
                    .T_CUR.Text = T_CUR.Text.Trim
                    .T_RF.T_2.Text = T_CUR.Text.Trim
                    .C_TYPE.SelectedIndex = 1
                    EnableCtrl(False, .T_CUS, .B_CUS, .C_TYPE)
                    EnableCtrl(False, .M_DELETE, .M_ATTACH)
                    .MyCurrency(False)
                    ' SendKeys queues a Tab that is only processed once ShowDialog runs its
                    ' message loop, so it moves focus inside the dialog rather than on this form.
                    SendKeys.Send("{TAB}")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' After OK, the shared ARR_INDEX slot 2 is set to this customer and B_N is
                        ' clicked, so this form reloads the same customer.
                        ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End With
                End Using
            Else
                If MyPermission(FrmRep.NONE, Permission.None, "MT_TEM_ODD") = True Then Exit Sub
                Dim _FrmChild As Form = GetChild("MT_TEM_ODD", "MT_TEM_ODD")
                If IsNothing(_FrmChild) = False Then _FrmChild.Close()
                Using _Frm As MT_TEM_ODD = New MT_TEM_ODD
                With _Frm
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    .MinimizeBox = False
                    .MaximizeBox = False

                    .M_SAVE.Tag = ""
                    .T_ID.Text = "***NEW***"
                    ' The due-date dialog gets the same setup except currency; only MT_TEM_TC
                    ' receives the currency boxes and the MyCurrency call.
                    .T_CUS.Text = T_ID.Text.Trim
                    .T_CUS_NAME.Text = T_NAME_EN.Text.Trim
                    .C_TYPE.SelectedIndex = 1
                    EnableCtrl(False, .T_CUS, .B_CUS, .C_TYPE)
                    EnableCtrl(False, .M_DELETE, .M_ATTACH)
                    SendKeys.Send("{TAB}")
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End With
                End Using
            End If


        Catch ex As Exception
            ' Errors from either dialog are reported with their text instead of leaving the link
            ' event.
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub

End Class
