' Handles every command on the employee maintenance form's menu from one routine that branches on
' which item raised the click: new, save, delete, copy, change key, attach, import, export and
' close. Save and delete keep the employee row, its ship addresses, its optional fields and its
' image files together, so each is written or removed in one pass. M_SAVE.Tag holds the form's
' mode: empty means the next save inserts, and "SAVE" means it updates. The New branch resets that
' mode, and Delete ends by clicking New. The two grid handlers and the closing handler have no
' Handles clause, so they run only where they are attached at runtime.
Imports CustomClass
Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler for all menu items. It compares sender against each item in turn, so only the
    ''' first matching branch runs. Any exception outside Save's own Try block is shown as an
    ''' unknown-error message instead of escaping.
    ''' </summary>
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_COPY_1.Click, M_COPY_2.Click, M_NEW.Click, M_SAVE.Click, M_DELETE.Click, MS_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click, M_KEY.Click
        Try

            ' New: puts the form into insert mode. Actions that need a stored record (delete,
            ' attach, copy-to, change key, ship-address and message editing) stay disabled until
            ' the first save re-enables them.
            If sender Is M_NEW Then
                MyEnable(True)
                EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1, M_KEY)
                EnableCtrl(False, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP, B_MSG_DEL, B_MSG_EDIT, B_ASSIGN, B_SHOW)
                ' Takes the third result table of the load procedure, run with the placeholder ID
                ' "***NEW***".
                DT_SHIP = GetProcedure("DORVOLIO_PRO_LOAD_MT_PEOPLE", "P1", "MT-EMP", "P2", "***NEW***").Tables(2)
                ' A bound grid cannot have its rows cleared directly. So a bound grid is unbound,
                ' and only an unbound grid has its rows cleared.
                If IsNothing(DGV1.DataSource) = True Then DGV1.Rows.Clear() Else DGV1.DataSource = Nothing
                If IsNothing(DGV2.DataSource) = True Then DGV2.Rows.Clear() Else DGV2.DataSource = Nothing
                If IsNothing(DGV3.DataSource) = True Then DGV3.Rows.Clear() Else DGV3.DataSource = Nothing
                '#Address
                T_ADDR_NAME.Tag = ""
                C_STATUS.SelectedIndex = 0
                C_RANGE.SelectedIndex = 1
                TC.SelectedTab = TP1
                ' The placeholder tells Save to generate a new code from the prefix function
                ' rather than use the typed text.
                T_ID.Text = "***NEW***"
                ' An empty tag makes the next save an insert.
                M_SAVE.Tag = ""
                M_ATTACH.Image = Nothing
                ARR_INDEX(0) = -1
                ClearCtrl(New Control() {T_NAME_EN, T_NAME_KH, T_NAME_CON, T_TEL1, T_TEL2, T_ADDR, T_SHIP, T_ADDR_NAME, T_CUS_GRO, T_POS, T_FAX, T_EMAIL, T_WEB, T_DESC, T_TAX, T_CREDIT, T_BAL, Addr(0), Addr(1), Addr(2), Addr(3), Addr(4), Addr(5), Addr(6), K_INC, K_SO, K_SHIP, K_BLO, K_ALE, K_CREDIT, K_DUEDATE, T_TERM, T_METH, T_MSG, T_MSG_DESC, T_T1, T_T2, T_T3, T_T4, T_T5}, True)
                ClearValueOptionalField(TP2)
                P_PIC1.ImageLocation = Nothing
                P_PIC2.ImageLocation = Nothing
            ElseIf sender Is M_SAVE Then
                ' This branch has its own Try. A failure after some writes have run, such as a
                ' missing IMG_PATH row or a file copy error, is reported here, and the writes
                ' already done stay in place.
                Try
                    ' The permission checked depends on T_ID.Tag: empty asks for NEW rights,
                    ' anything else for EDIT rights. A True result from MyPermission or
                    ' Permission_Save ends the save.
                    If T_ID.Tag = "" Then
                        If MyPermission(FrmRep.I, Permission.[NEW], UCase(Me.Name)) = True Then Exit Sub
                    Else
                        If MyPermission(FrmRep.I, Permission.EDIT, UCase(Me.Name)) = True Then Exit Sub
                    End If
                    If Permission_Save() = True Then Exit Sub
                    Dim ID As String = Nothing
                    ' Insert mode. A placeholder ID gets a generated code, and a typed ID is used
                    ' as given. In both cases Exist is called with True, and a True result aborts
                    ' the save, so the code must not already be in dorvolio_mt_emp.
                    If M_SAVE.Tag = "" Then
                        If UCase(T_ID.Text.Trim) = "***NEW***" Then
                            ' The code from the call with P2 = 0 is only checked for a clash. The
                            ' code actually stored comes from a second call with P2 = 1.
                            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "MT-EMP", "P2", 0)
                            If Exist("dorvolio_mt_emp", "var_id", New Object() {"var_id", "=", ID}, New String() {"employee", ID}, True) = True Then Exit Sub
                            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "MT-EMP", "P2", 1)
                        Else
                            ID = T_ID.Text.Trim
                            If Exist("dorvolio_mt_emp", "var_id", New Object() {"var_id", "=", ID}, New String() {"employee", ID}, True) = True Then Exit Sub
                        End If
                    Else
                        ID = T_ID.Text.Trim
                        If Exist("dorvolio_mt_emp", "var_id", New Object() {"var_id", "=", ID}, New String() {"employee", ID}, False) = False Then
                            Loading_Message(MSG_TYPE.WAR, MSG_KEY.NotExist, New String() {"employee", ID})
                            T_ID.Focus()
                            Exit Sub
                        End If
                    End If
                    ' NullOK turns a picture box with no image path into a value that FileExists
                    ' can test.
                    Dim pathFileName1 As String = NullOK(P_PIC1.ImageLocation)
                    Dim pathFileName2 As String = NullOK(P_PIC2.ImageLocation)
                    If M_SAVE.Tag = "" Then
                        ' The stored image names are derived from the ID, not the source file. For
                        ' example, ID "E001" with a photo "C:\pics\a.jpg" stores "E001.jpg", and a
                        ' signature "s.png" stores "E001_Signature.png". A missing file stores "".
                        InsertTable("dorvolio_mt_emp", "var_id", ID,
                                    "var_name", T_NAME_EN.Text.Trim,
                                    "var_name_other", T_NAME_KH.Text.Trim,
                                    "var_name_con", T_NAME_CON.Text.Trim,
                                    "var_tel1", T_TEL1.Text.Trim,
                                    "var_tel2", T_TEL2.Text.Trim,
                                    "var_fax", T_FAX.Text.Trim,
                                    "var_web", T_WEB.Text.Trim,
                                    "var_email", T_EMAIL.Text.Trim,
                                    "var_addr", T_ADDR.Text.Trim,
                                    "var_posid", T_POS.Text.Trim,
                                    "var_desc", T_DESC.Text.Trim,
                                    "var_groupid", T_CUS_GRO.Text.Trim,
                                    "var_cardid", T_TAX.Text.Trim,
                                    "var_term", T_TERM.Text.Trim,
                                    "var_pmttype", T_METH.Text.Trim,
                                    "var_cur", "",
                                    "var_img", If(FileExists(pathFileName1), ID & IO.Path.GetExtension(pathFileName1), ""),
                                    "var_img1", If(FileExists(pathFileName2), ID & "_Signature" & IO.Path.GetExtension(pathFileName2), ""),
                                    "var_addr1", Addr(0).Text.Trim,
                                    "var_addr2", Addr(1).Text.Trim,
                                    "var_addr3", Addr(2).Text.Trim,
                                    "var_addr4", Addr(3).Text.Trim,
                                    "var_addr5", Addr(4).Text.Trim,
                                    "var_addr6", Addr(5).Text.Trim,
                                    "var_addr7", Addr(6).Text.Trim,
                                    "dou_limit", ToDouble(T_CREDIT.Text.Trim, P_DEC_AMT),
                                    "tin_inactive", If(K_INC.Checked = True, 1, 0),
                                    "tin_rep", If(K_SO.Checked = True, 1, 0),
                                    "tin_overcredit", If(K_CREDIT.Checked = True, 1, 0),
                                    "tin_overduedate", If(K_DUEDATE.Checked = True, 1, 0),
                                    "tin_block", If(K_BLO.Checked = True, 1, 0),
                                    "tin_alertmsg", If(K_ALE.Checked = True, 1, 0),
                                    "int_msg", ToDouble(T_MSG.Text.Trim, 0),
                                    "var_create", UID,
                                    "dat_create", Now,
                                    "var_modify", UID,
                                    "dat_modify", Now)
                        ' From here on the form is in update mode, and T_ID shows the real code in
                        ' place of the placeholder.
                        M_SAVE.Tag = "SAVE"
                        T_ID.Text = ID
                        EnableCtrl(True, M_DELETE, M_ATTACH, M_COPY_1, M_COPY_2)
                        MyLog(ModuleType.MTEmp, ActionType.INS, ID)
                        Loading_Message(MSG_TYPE.INF, MSG_KEY.SaveComplete, New String() {"employee", ID})
                    Else
                        ' Same column list as the insert, but the creator columns are left
                        ' untouched and only the modifier and modify time change.
                        UpdateTable("dorvolio_mt_emp", New Object() {"var_id", "=", ID},
                                    "var_name", T_NAME_EN.Text.Trim,
                                    "var_name_other", T_NAME_KH.Text.Trim,
                                    "var_name_con", T_NAME_CON.Text.Trim,
                                    "var_tel1", T_TEL1.Text.Trim,
                                    "var_tel2", T_TEL2.Text.Trim,
                                    "var_fax", T_FAX.Text.Trim,
                                    "var_web", T_WEB.Text.Trim,
                                    "var_email", T_EMAIL.Text.Trim,
                                    "var_addr", T_ADDR.Text.Trim,
                                    "var_posid", T_POS.Text.Trim,
                                    "var_desc", T_DESC.Text.Trim,
                                    "var_groupid", T_CUS_GRO.Text.Trim,
                                    "var_cardid", T_TAX.Text.Trim,
                                    "var_term", T_TERM.Text.Trim,
                                    "var_pmttype", T_METH.Text.Trim,
                                    "var_cur", "",
                                    "var_img", If(FileExists(pathFileName1), ID & IO.Path.GetExtension(pathFileName1), ""),
                                    "var_img1", If(FileExists(pathFileName2), ID & "_Signature" & IO.Path.GetExtension(pathFileName2), ""),
                                    "var_addr1", Addr(0).Text.Trim,
                                    "var_addr2", Addr(1).Text.Trim,
                                    "var_addr3", Addr(2).Text.Trim,
                                    "var_addr4", Addr(3).Text.Trim,
                                    "var_addr5", Addr(4).Text.Trim,
                                    "var_addr6", Addr(5).Text.Trim,
                                    "var_addr7", Addr(6).Text.Trim,
                                    "dou_limit", ToDouble(T_CREDIT.Text.Trim, P_DEC_AMT),
                                    "tin_inactive", If(K_INC.Checked = True, 1, 0),
                                    "tin_rep", If(K_SO.Checked = True, 1, 0),
                                    "tin_overcredit", If(K_CREDIT.Checked = True, 1, 0),
                                    "tin_overduedate", If(K_DUEDATE.Checked = True, 1, 0),
                                    "tin_block", If(K_BLO.Checked = True, 1, 0),
                                    "tin_alertmsg", If(K_ALE.Checked = True, 1, 0),
                                    "int_msg", ToDouble(T_MSG.Text.Trim, 0),
                                    "var_modify", UID,
                                    "dat_modify", Now)

                        MyLog(ModuleType.MTEmp, ActionType.UPD, ID)
                        Loading_Message(MSG_TYPE.INF, MSG_KEY.UpdateComplete, New String() {"employee", ID})

                    End If
                    ' Ship addresses and optional fields are saved after the main row, for both
                    ' insert and update, keyed by the final ID.
                    MyShipAddress(ID)
                    SaveOptionField(TP2, FIELD_FORM.MTEmp, ID)
                    '#Image
                    Dim path As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                    ' If the root folder does not exist, no files are copied, although the row
                    ' already holds the derived image names.
                    If DirectoryExists(path) = True Then
                        ' Keeps the root so the watermark image is read from the root, not from
                        ' the MT_EMP subfolder.
                        Dim path0 As String = path
                        path = path + "\MT_EMP"
                        If DirectoryExists(path) = False Then My.Computer.FileSystem.CreateDirectory(path)
                        Dim FileNewPic1 As String = ""
                        Dim FileNewPic2 As String = ""
                        If FileExists(pathFileName1) Then
                            FileNewPic1 = ID & IO.Path.GetExtension(pathFileName1)
                            ' The copy overwrites any earlier image with the same name. Saving
                            ' again with a photo that has a different extension leaves the old
                            ' file in place.
                            My.Computer.FileSystem.CopyFile(pathFileName1, path + "\" + FileNewPic1, True)
                            If DirectoryExists(path & "\thumb") = False Then My.Computer.FileSystem.CreateDirectory(path & "\thumb")
                            ' Only the photo gets a 100-size thumbnail in the thumb subfolder. The
                            ' signature is copied without one.
                            ResizeImage(pathFileName1, path + "\thumb\" + FileNewPic1, 100, path0 + "\MimetixWaterMark.png")
                        End If
                        If FileExists(pathFileName2) Then
                            FileNewPic2 = ID & "_Signature" & IO.Path.GetExtension(pathFileName2)
                            My.Computer.FileSystem.CopyFile(pathFileName2, path + "\" + FileNewPic2, True)
                        End If
                    End If
                    ' Setting DialogResult on a form shown modally closes it and hands Yes back to
                    ' the caller.
                    If Modal = True Then Me.DialogResult = Windows.Forms.DialogResult.Yes
                Catch ex As Exception
                    Loading_Message(MSG_TYPE.Err, MSG_KEY.UnknowError, New String() {ex.Message})
                End Try
            ElseIf sender Is M_DELETE Then
                ' Delete requires DEL rights, requires SysInUsed to report the code as unused, and
                ' requires the user to confirm.
                If MyPermission(FrmRep.I, Permission.DEL, UCase(Me.Name)) = True Then Exit Sub
                If SysInUsed("MT_EMP", T_ID.Text.Trim) = True Then Exit Sub
                If Loading_Message(MSG_TYPE.QUE, MSG_KEY.ConfirmDelete, New String() {"employee", T_ID.Text.Trim}) = True Then
                    'Delete
                    DeleteTable("dorvolio_mt_emp", "var_id", "=", T_ID.Text.Trim)
                    ' Ship addresses are shared with other record types, so only rows typed MT-EMP
                    ' with this number are removed.
                    DeleteTable("dorvolio_mt_ship_addr", "var_num", "=", T_ID.Text.Trim, "AND", "var_type", "=", "MT-EMP")
                    DeleteOptionFieldValue(FIELD_FORM.MTEmp, T_ID.Text.Trim)
                    Dim path As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                    ' Removes the per-employee folder under the image root. This is the same
                    ' relative path that the Attach branch passes to MyAttachFile.
                    If DirectoryExists(path & "\MT_EMP\" & T_ID.Text.Trim) = True Then
                        My.Computer.FileSystem.DeleteDirectory(path & "\MT_EMP\" & T_ID.Text.Trim, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    ' Removes the whole local MT_EMP image folder under the application directory,
                    ' not just the files for this employee.
                    Dim strPath As String = Application.StartupPath & "\File\IMG\MT_EMP"
                    If DirectoryExists(strPath) = True Then
                        My.Computer.FileSystem.DeleteDirectory(strPath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    MyLog(ModuleType.MTEmp, ActionType.DEL, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INF, MSG_KEY.DeleteComplete, New String() {"employee", T_ID.Text.Trim})
                    ' Clicking New afterwards clears the form and puts it back into insert mode.
                    M_NEW.PerformClick()
                End If
            ElseIf sender Is M_COPY_1 Then
                Click_Copy_To()
            ElseIf sender Is M_COPY_2 Then
                Click_Copy_From()
            ElseIf sender Is M_KEY Then
                ' Change Key: the dialog receives the table and column to rename via Param, in
                ' that order.
                Dim frm As New MT_CHA_KEY
                With frm
                    .Text = "Change Key of Employee"
                    .L_OLD_ID.Text = "Old Employee Code"
                    .L_NEW_ID.Text = "New Employee Code"
                    .T_OLD_ID.Text = T_ID.Text.Trim
                    .Param.Add("dorvolio_mt_emp")
                    .Param.Add("var_empid")
                    ' Only a confirmed change is logged as "old to new". The navigation index is
                    ' then pointed at the new code, and B_N is clicked to reload the record under
                    ' it.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        MyLog(ModuleType.MTEmp, ActionType.CHA, .T_OLD_ID.Text.Trim & " to " & .T_NEW_ID.Text.Trim)
                        ARR_INDEX(0) = INDEX_NUM("dorvolio_mt_emp", .T_NEW_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is M_ATTACH Then
                ' The upload dialog gets the folder name and the employee code. After it closes,
                ' MyAttachFile refreshes the attach item from the same "MT_EMP\code" folder, so
                ' its icon reflects the files now present.
                Dim frm As New MT_UPLOAD
                With frm
                    .Param.Add("MT_EMP")
                    .Param.Add(T_ID.Text.Trim)
                    .ShowDialog()
                    MyAttachFile("MT_EMP\" & T_ID.Text.Trim, "", M_ATTACH)
                End With
            ElseIf sender Is M_IMPORT Then
                ' Import and export each check their own permission before the shared
                ' import/export form opens in the matching mode.
                If MyPermission(FrmRep.I, Permission.IMP, UCase(Me.Name)) = True Then Exit Sub
                Dim frm As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.Employee, "employee") With {.Text = "Employee"}
                frm.ShowDialog()
            ElseIf sender Is M_EXPORT Then
                If MyPermission(FrmRep.I, Permission.EXP, UCase(Me.Name)) = True Then Exit Sub
                Dim frm As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.Employee, "employee") With {.Text = "employee"}
                frm.ShowDialog()
            ElseIf sender Is MS_CLOSE Then
                Me.Close()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.UnknowError, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Ignores double-clicks on header cells, whose row or column index is -1, so only data cells
    ''' trigger the selection logic.
    ''' </summary>
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    ''' <summary>
    ''' Enter in a grid does the same as double-clicking a cell.
    ''' </summary>
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Returns focus to the field recorded in CTRL. Any other value sends focus to the grid on the
    ''' selected tab, which requires that tab's first control to be a CustomDataGridView.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        With Me
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    T_ID.Focus()
                Case CTRL_KEYPRESS.T_POS
                    T_POS.Focus()
                Case CTRL_KEYPRESS.T_CUS_GRO
                    T_CUS_GRO.Focus()
                Case CTRL_KEYPRESS.T_TERM
                    T_TERM.Focus()
                Case CTRL_KEYPRESS.T_METH
                    T_METH.Focus()
                Case Else
                    Dim dgv As CustomDataGridView = TryCast(.TC.SelectedTab.Controls(0), CustomDataGridView)
                    dgv.Focus()
                    dgv.Select()
            End Select
        End With
    End Sub
End Class
