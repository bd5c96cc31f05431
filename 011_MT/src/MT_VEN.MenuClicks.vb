' These partial-class handlers drive the vendor maintenance form: one click handler serves every
' menu item and branches on which item raised the event. New, save, delete, key change, attach,
' copy, print, import/export and close each run their own branch. The branches share form state.
' M_SAVE.Tag is "" while the record has not yet been inserted and "SAVE" once it exists, and
' T_ID.Text holds the vendor code or the "***NEW***" placeholder. UploadFile and a staging image
' folder under the application path link the attach step to the save step. Two grid handlers send
' double-click and Enter to the same DoubleClick_KeyPress routine.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class MT_VEN
    Inherits Form

    ''' <summary>
    ''' All twelve Handles entries have their own branch, matched by reference against sender. The
    ''' outer Try reports any exception from any branch as a save error.
    ''' </summary>
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_COPY_1.Click, M_COPY_2.Click, M_NEW.Click, _
                                                                M_SAVE.Click, M_DELETE.Click, MS_CLOSE.Click, _
                                                                M_IMPORT.Click, M_EXPORT.Click, M_ATTACH.Click, _
                                                                M_PRINT_1.Click, M_PRINT_2.Click, M_KEY.Click
        Try
            ' Puts the form into a blank state for a new vendor.
            If sender Is M_NEW Then
                MyEnable(True)
                ' Delete, attach, copy, print, key change and the shipping and message editors
                ' stay disabled because they need a stored vendor code. Save turns most of them
                ' back on after the insert.
                EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1, M_PRINT, M_KEY)
                EnableCtrl(False, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP, B_MSG_DEL, B_MSG_EDIT)
                ' Calls the load procedure with the "***NEW***" placeholder as the key and keeps
                ' the third table of its result as the shipping-address table for the new record.
                DT_SHIP = GetProcedure("DORVOLIO_PRO_LOAD_MT_PEOPLE", "P1", "MT-VEN", "P2", "***NEW***").Tables(2)
                ' A data-bound DataGridView throws if Rows.Clear is called, so a bound grid is
                ' emptied by dropping its DataSource instead.
                If IsNothing(DGV.DataSource) Then
                    DGV.Rows.Clear()
                Else
                    DGV.DataSource = Nothing
                End If

                T_ADDR_NAME.Tag = ""
                C_STATUS.SelectedIndex = 0
                C_RANGE.SelectedIndex = 1
                TC.SelectedTab = TP1
                T_ID.Text = "***NEW***"
                ' An empty Tag tells the save branch to insert rather than update.
                M_SAVE.Tag = ""
                M_ATTACH.Image = Nothing
                ' ARR_INDEX(1) is set to -1 here; the key-change branch later stores a real index
                ' in the same slot.
                ARR_INDEX(1) = -1
                ClearCtrl(New Control() {T_NAME_EN, T_NAME_KH, T_NAME_CON, T_TEL1, T_TEL2, T_ADDR, T_SHIP, T_ADDR_NAME, T_CUS_GRO, _
                          T_ACC, T_ACC_NAME, T_FAX, T_EMAIL, T_WEB, T_DESC, T_TAX, T_CREDIT, T_BAL, _
                          Addr(0), Addr(1), Addr(2), Addr(3), Addr(4), Addr(5), Addr(6), _
                          K_INC, K_SO, K_SI, K_SHIP, K_BLO, K_ALE, K_CREDIT, K_DUEDATE, _
                          T_TERM, T_CUR, T_METH, T_MSG, T_MSG_DESC, _
                          T_T1, T_T2, T_T3, T_T4, T_T5}, True)
                ClearValueOptionalField(TP2)
                ' Clearing the flag means a later save copies no images unless an upload sets it
                ' again.
                UploadFile = False
                P_PIC.ImageLocation = Nothing
                ' Fills the default AP account, with NullOK turning a null function result into
                ' text.
                T_ACC.Text = NullOK(GetFunction("DORVOLIO_FUN_ACC", "P1", "AP", "P2", "DEFAULT", "P3", "DEFAULT"))

            ElseIf sender Is M_SAVE Then
                ' The inner Try reports save failures itself, so the outer catch only sees errors
                ' from other branches.
                Try
                    Dim ID As String
                    Dim IMG_PATH As String
                    ' An empty Tag means an insert, so the Add permission is checked; otherwise
                    ' Edit is checked. A True result from MyPermission aborts the save.
                    If M_SAVE.Tag = "" Then
                        If MyPermission(FrmRep.Form, Permission.AddRec, UCase(Me.Name)) Then Exit Sub
                    Else
                        If MyPermission(FrmRep.Form, Permission.Edit, UCase(Me.Name)) Then Exit Sub
                    End If
                    If Permission_Save() Then Exit Sub
                    ID = Nothing
                    ' The ID is chosen in one of three ways. For "***NEW***", the prefix function
                    ' is called with 0, that value is checked against existing rows, and then the
                    ' value returned for 1 becomes the ID. A code typed by the user must not
                    ' already exist. When editing, the code must exist, or a not-found warning is
                    ' shown and focus returns to T_ID.
                    If M_SAVE.Tag = "" Then
                        If UCase(T_ID.Text.Trim) = "***NEW***" Then
                            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "MT-VEN", "P2", 0)
                            If Exist("dorvolio_mt_ven", "var_id", New Object() {"var_id", "=", ID}, New String() {"vendor", ID}, True) Then Exit Sub
                            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "MT-VEN", "P2", 1)
                        Else
                            ID = T_ID.Text.Trim
                            If Exist("dorvolio_mt_ven", "var_id", New Object() {"var_id", "=", ID}, New String() {"vendor", ID}, True) Then Exit Sub
                        End If
                    Else
                        ID = T_ID.Text.Trim
                        If Not Exist("dorvolio_mt_ven", "var_id", New Object() {"var_id", "=", ID}, New String() {"vendor", ID}, False) Then Loading_Message(MSG_TYPE.WARN, MSG_KEY.NotFound, "vendor", ID) : T_ID.Focus() : Exit Sub
                    End If
                    If M_SAVE.Tag = "" Then
                        ' Checkboxes are stored as 1/0. The credit limit is converted with
                        ' P_DEC_AMT and the message number with 0 decimals. Creation and
                        ' modification stamps both get UID and the same Now. var_img is the vendor
                        ' code plus the picture's extension: ImageLocation "C:\pics\logo.png" with
                        ' ID "V0001" stores "V0001.png", and no picture stores "".
                        InsertTable("dorvolio_mt_ven", _
                                    "var_id", ID, _
                                    "var_name", T_NAME_EN.Text.Trim, _
                                    "var_name_other", T_NAME_KH.Text.Trim, _
                                    "var_name_con", T_NAME_CON.Text.Trim, _
                                    "var_tel1", T_TEL1.Text.Trim, _
                                    "var_tel2", T_TEL2.Text.Trim, _
                                    "var_fax", T_FAX.Text.Trim, _
                                    "var_web", T_WEB.Text.Trim, _
                                    "var_email", T_EMAIL.Text.Trim, _
                                    "var_addr", T_ADDR.Text.Trim, _
                                    "var_desc", T_DESC.Text.Trim, _
                                    "var_groupid", T_CUS_GRO.Text.Trim, _
                                    "var_accid", T_ACC.Text.Trim, _
                                    "var_tax", T_TAX.Text.Trim, _
                                    "var_term", T_TERM.Text.Trim, _
                                    "var_pmttype", T_METH.Text.Trim, _
                                    "var_cur", T_CUR.Text.Trim, _
                                    "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", ID & System.IO.Path.GetExtension(P_PIC.ImageLocation)), _
                                    "var_addr1", Addr(0).Text.Trim, _
                                    "var_addr2", Addr(1).Text.Trim, _
                                    "var_addr3", Addr(2).Text.Trim, _
                                    "var_addr4", Addr(3).Text.Trim, _
                                    "var_addr5", Addr(4).Text.Trim, _
                                    "var_addr6", Addr(5).Text.Trim, _
                                    "var_addr7", Addr(6).Text.Trim, _
                                    "dou_limit", ToDouble(T_CREDIT.Text.Trim, P_DEC_AMT), _
                                    "tin_inactive", If(K_INC.Checked, 1, 0), _
                                    "tin_po", If(K_SO.Checked, 1, 0), _
                                    "tin_pi", If(K_SI.Checked, 1, 0), _
                                    "tin_overcredit", If(K_CREDIT.Checked, 1, 0), _
                                    "tin_overduedate", If(K_DUEDATE.Checked, 1, 0), _
                                    "tin_block", If(K_BLO.Checked, 1, 0), _
                                    "tin_alertmsg", If(K_ALE.Checked, 1, 0), _
                                    "int_msg", ToDouble(T_MSG.Text.Trim, 0), _
                                    "var_create", UID, "dat_create", Now, _
                                    "var_modify", UID, "dat_modify", Now)
                        ' After the insert, Tag becomes "SAVE" so the next save on this form
                        ' updates the same row. T_ID then shows the generated code, and the
                        ' record-dependent menu items are enabled.
                        Insert_Detail(ID)
                        M_SAVE.Tag = "SAVE"
                        T_ID.Text = ID
                        EnableCtrl(True, M_DELETE, M_ATTACH, M_COPY_1, M_COPY_2, M_KEY)
                        MyLog(ModuleType.MT_VEN, ActionType.NewRec, ID)
                        Loading_Message(MSG_TYPE.Infor, MSG_KEY.Saved, "vendor", ID)
                    Else
                        ' The update leaves out var_create and dat_create, so the original
                        ' creation stamp is kept; only the modify stamp changes.
                        UpdateTable("dorvolio_mt_ven", _
                                    New Object() {"var_id", "=", ID}, _
                                    "var_name", T_NAME_EN.Text.Trim, _
                                    "var_name_other", T_NAME_KH.Text.Trim, _
                                    "var_name_con", T_NAME_CON.Text.Trim, _
                                    "var_tel1", T_TEL1.Text.Trim, _
                                    "var_tel2", T_TEL2.Text.Trim, _
                                    "var_fax", T_FAX.Text.Trim, _
                                    "var_web", T_WEB.Text.Trim, _
                                    "var_email", T_EMAIL.Text.Trim, _
                                    "var_addr", T_ADDR.Text.Trim, _
                                    "var_desc", T_DESC.Text.Trim, _
                                    "var_groupid", T_CUS_GRO.Text.Trim, _
                                    "var_accid", T_ACC.Text.Trim, _
                                    "var_tax", T_TAX.Text.Trim, _
                                    "var_term", T_TERM.Text.Trim, _
                                    "var_pmttype", T_METH.Text.Trim, _
                                    "var_cur", T_CUR.Text.Trim, _
                                    "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", ID & System.IO.Path.GetExtension(P_PIC.ImageLocation)), _
                                    "var_addr1", Addr(0).Text.Trim, _
                                    "var_addr2", Addr(1).Text.Trim, _
                                    "var_addr3", Addr(2).Text.Trim, _
                                    "var_addr4", Addr(3).Text.Trim, _
                                    "var_addr5", Addr(4).Text.Trim, _
                                    "var_addr6", Addr(5).Text.Trim, _
                                    "var_addr7", Addr(6).Text.Trim, _
                                    "dou_limit", ToDouble(T_CREDIT.Text.Trim, P_DEC_AMT), _
                                    "tin_inactive", If(K_INC.Checked, 1, 0), _
                                    "tin_po", If(K_SO.Checked, 1, 0), _
                                    "tin_pi", If(K_SI.Checked, 1, 0), _
                                    "tin_overcredit", If(K_CREDIT.Checked, 1, 0), _
                                    "tin_overduedate", If(K_DUEDATE.Checked, 1, 0), _
                                    "tin_block", If(K_BLO.Checked, 1, 0), _
                                    "tin_alertmsg", If(K_ALE.Checked, 1, 0), _
                                    "int_msg", ToDouble(T_MSG.Text.Trim, 0), _
                                    "var_modify", UID, "dat_modify", Now)
                        Insert_Detail(ID)
                        MyLog(ModuleType.MT_VEN, ActionType.EditRec, ID)
                        Loading_Message(MSG_TYPE.Infor, MSG_KEY.Edited, "vendor", ID)
                    End If

                    ' Both the insert and update paths reach this point, so shipping addresses and
                    ' optional TP2 fields are written after the main row exists.
                    MyShipAddress(ID)
                    SaveOptionField(TP2, FIELD_FORM.MT_VEN, ID)

                    ' Reads the image root from the IMG_PATH config row; COALESCE turns a null
                    ' value into an empty string. A missing row would throw and be reported by the
                    ' catch below.
                    IMG_PATH = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                    ' Files are published only when the configured root exists and an upload
                    ' happened since the last reset.
                    If DirectoryExists(IMG_PATH) And UploadFile Then
                        ' Uploaded files are staged in this folder under the application directory
                        ' before being copied to the shared image root.
                        Dim P1 = Application.StartupPath & "\File\IMG\MT_VEN"
                        Dim IMG_ORG As String = IMG_PATH
                        IMG_PATH = IMG_PATH & "\MT_VEN"
                        If DirectoryExists(P1) Then
                            If Not DirectoryExists(IMG_PATH) Then My.Computer.FileSystem.CreateDirectory(IMG_PATH)
                            ' Every staged file is copied into the root's MT_VEN folder under the
                            ' same name, overwriting any earlier copy.
                            My.Computer.FileSystem.GetFiles(P1).ToList.ForEach(Sub(z)
                                                                                   My.Computer.FileSystem.CopyFile(z, IMG_PATH & "\" & IO.Path.GetFileName(z), True)
                                                                               End Sub)
                            If Not DirectoryExists(IMG_PATH & "\thumb") Then My.Computer.FileSystem.CreateDirectory(IMG_PATH & "\thumb")
                            ' A 75x75 thumbnail of each staged file is saved in a thumb subfolder
                            ' with the same name and the source's RawFormat. Both Using blocks
                            ' dispose the bitmaps, releasing the file handle of the source image.
                            My.Computer.FileSystem.GetFiles(P1).ToList.ForEach(Sub(z)
                                                                                   Using bm As New Bitmap(z)
                                                                                       Dim Conversion As System.Drawing.Imaging.ImageFormat = bm.RawFormat
                                                                                       Using th As Bitmap = CType(bm.GetThumbnailImage(75, 75, Nothing, 0), Bitmap)
                                                                                           th.Save(IMG_PATH & "\thumb" & "\" & IO.Path.GetFileName(z), Conversion)
                                                                                       End Using
                                                                                   End Using
                                                                               End Sub)
                        End If
                    End If
                    ' When shown modally, setting DialogResult closes the form and tells the
                    ' caller the save succeeded.
                    If Modal Then DialogResult = DialogResult.Yes
                Catch ex As Exception
                    Loading_Message(MSG_TYPE.Err, MSG_KEY.ErrSave, ex.Message)
                End Try

            ElseIf sender Is M_DELETE Then
                ' Delete runs only if the permission check, the in-use check and the user's
                ' confirmation all pass.
                If MyPermission(FrmRep.Form, Permission.Del, UCase(Me.Name)) Then Exit Sub
                If SysInUsed("MT_VEN", T_ID.Text.Trim) Then Exit Sub
                If Loading_Message(MSG_TYPE.Ask, MSG_KEY.Deleted, "vendor", T_ID.Text.Trim) Then
                    ' The vendor row goes first, then its shipping addresses (only those typed
                    ' MT-VEN), then its optional field values, and finally its files.
                    DeleteTable("dorvolio_mt_ven", "var_id", "=", T_ID.Text.Trim)
                    DeleteTable("dorvolio_mt_ship_addr", "var_num", "=", T_ID.Text.Trim, "AND", "var_type", "=", "MT-VEN")
                    DeleteOptionFieldValue(FIELD_FORM.MT_VEN, T_ID.Text.Trim)

                    Dim IMGPath As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                    ' Removes the vendor's own folder, with all its contents, under the configured
                    ' image root.
                    If DirectoryExists(IMGPath & "\MT_VEN\" & T_ID.Text.Trim) Then My.Computer.FileSystem.DeleteDirectory(IMGPath & "\MT_VEN\" & T_ID.Text.Trim, FileIO.DeleteDirectoryOption.DeleteAllContents)

                    Dim P1 = Application.StartupPath & "\File\IMG\MT_VEN"
                    ' The entire staging folder is deleted, including files staged for any vendor.
                    If DirectoryExists(P1) Then My.Computer.FileSystem.DeleteDirectory(P1, FileIO.DeleteDirectoryOption.DeleteAllContents)

                    MyLog(ModuleType.MT_VEN, ActionType.Del, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Infor, MSG_KEY.Info_Deleted, "vendor", T_ID.Text.Trim)
                    ' Clicking New resets the form, so no controls still show the deleted vendor.
                    M_NEW.PerformClick()
                End If

            ElseIf sender Is M_COPY_1 Then
                Click_Copy_To()

            ElseIf sender Is M_COPY_2 Then
                Click_Copy_From()

            ElseIf sender Is M_PRINT_1 Then
                Click_Preview(1)

            ElseIf sender Is M_PRINT_2 Then
                Click_Preview(2)

            ElseIf sender Is M_KEY Then
                ' The key-change dialog receives the table name and column name through Param in
                ' that order, with the current code shown as the old value.
                Dim F As New MT_CHA_KEY()
                With F
                    .Text = "Change Key of Vendor"
                    .L_OLD_ID.Text = "Old Vendor Code"
                    .L_NEW_ID.Text = "New Vendor Code"
                    .T_OLD_ID.Text = T_ID.Text.Trim
                    .Param.Add("dorvolio_mt_ven")
                    .Param.Add("var_venid")
                    If .ShowDialog = DialogResult.OK Then
                        MyLog(ModuleType.MT_VEN, ActionType.Key, .T_OLD_ID.Text.Trim & " to " & .T_NEW_ID.Text.Trim)
                        ' After a successful change, the position of the new code is stored in
                        ' ARR_INDEX(1) before B_N is clicked.
                        ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", .T_NEW_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is M_ATTACH Then
                ' The upload dialog receives the module and vendor code. After it closes,
                ' MyAttachFile updates M_ATTACH from that vendor's MT_VEN subfolder.
                Dim f As New MT_UPLOAD
                With f
                    .Param.Add("MT_VEN")
                    .Param.Add(T_ID.Text.Trim)
                    .ShowDialog()
                    MyAttachFile("MT_VEN\" & T_ID.Text.Trim, "", M_ATTACH)
                End With
            ElseIf sender Is M_IMPORT Then
                ' Import and export each have their own permission check before the shared
                ' import/export dialog opens in the matching mode.
                If MyPermission(FrmRep.Form, Permission.Import, UCase(Me.Name)) Then Exit Sub
                Dim IEForm As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Imp, IE.SYS_IE.FORM_NAME.M_VEN, "vendor") With {.Text = "Vendor"}
                IEForm.ShowDialog()

            ElseIf sender Is M_EXPORT Then
                If MyPermission(FrmRep.Form, Permission.Export, UCase(Me.Name)) Then Exit Sub
                Dim IEForm As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Exp, IE.SYS_IE.FORM_NAME.M_VEN, "vendor") With {.Text = "Vendor"}
                IEForm.ShowDialog()
            ElseIf sender Is MS_CLOSE Then
                Me.Close()

            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.ErrSave, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Row or column index -1 means a header cell, so header double-clicks are ignored.
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        'Double Click
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        'Enter KeyCode
        Select Case e.KeyCode
            ' Enter takes the same path as a double-click on a cell.
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
End Class
