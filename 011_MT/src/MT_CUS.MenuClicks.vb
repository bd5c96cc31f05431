' Routes every toolbar and menu click on the customer form through one handler that compares the
' sender with each menu item and runs the matching action: reset to a blank record, save, delete,
' copy, preview, change key, attach, import/export or close. M_SAVE.Tag holds the form's state.
' New clears it to "", and a successful insert sets it to "SAVE", so the next save becomes an
' update. Saving writes the dorvolio_mt_cus row first, then details, ship addresses and optional
' fields, and then moves any uploaded images from the local temp folder into the configured image
' root. Two grid handlers send both double-click and Enter to DoubleClick_KeyPress.
Imports CustomClass.CustomModule
Imports System.Data.OleDb
Imports System.IO

Partial Public Class MT_CUS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves every listed menu item, so each branch below must test the sender by
    ''' identity with Is. Any exception not caught inside a branch is reported through
    ''' Loading_Message by the outer Catch.
    ''' </summary>
    Public Sub MS_SAVE_Click(ByVal sender As System.Object,
                             ByVal e As System.EventArgs) Handles M_DELETE.Click, M_SAVE.Click, M_NEW.Click _
        , M_PRINT_1.Click, M_PRINT_2.Click, M_EXPORT.Click, M_COPY_2.Click, M_COPY_1.Click, M_IMPORT.Click, MS_CLOSE.Click, M_KEY.Click, M_ATTACH.Click
        Try
            With Me
                If sender Is M_NEW Then
                    MyEnable(True)
                    ' A blank record has no stored ID yet, so actions that need a saved customer
                    ' are disabled until the first insert enables them again.
                    CustomClass.CustomModule.EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1, M_PRINT, M_KEY)
                    CustomClass.CustomModule.EnableCtrl(False, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP, B_MSG_DEL, B_MSG_EDIT)

                    ' Reloads the ship-address table for the "***NEW***" placeholder, taking the
                    ' third result set (index 2) from the procedure.
                    DT_SHIP = GetProcedure("DORVOLIO_PRO_LOAD_MT_PEOPLE", "P1", "MT-CUS", "P2", "***NEW***").Tables(2)
                    ' Rows can only be cleared directly when the grid is not data-bound; a bound
                    ' grid is emptied by dropping its DataSource instead.
                    If IsNothing(DGV.DataSource) Then
                        DGV.Rows.Clear()
                    Else
                        DGV.DataSource = Nothing
                    End If
                    T_ADDR_NAME.Tag = ""
                    C_STATUS.SelectedIndex = 0
                    C_RANGE.SelectedIndex = 1
                    TC.SelectedTab = TP1
                    ' "***NEW***" is the marker the save branch checks to decide between
                    ' generating an ID and using the typed one.
                    T_ID.Text = "***NEW***"
                    ' An empty Tag makes the next save insert a new row instead of updating one.
                    M_SAVE.Tag = ""
                    M_ATTACH.Image = Nothing
                    ' -1 resets the stored navigation position for this form's slot in ARR_INDEX.
                    ARR_INDEX(2) = -1
                    CustomClass.CustomModule.ClearCtrl({T_NAME_EN, T_NAME_KH, T_NAME_CON, T_TEL1, T_TEL2, T_ADDR, T_SHIP, T_ADDR_NAME, T_CUS_GRO, T_ACC _
                                                       , T_ACC_NAME, T_PRICECODE, T_FAX, T_EMAIL, T_WEB _
                                                       , T_DESC, T_TAX, T_CREDIT, T_BAL _
                                                       , Addr(0), Addr(1), Addr(2), Addr(3), Addr(4), Addr(5), Addr(6) _
                                                       , K_INC, K_SO, K_SI, K_SHIP, K_BLO, K_ALE, K_CREDIT, K_DUEDATE _
                                                       , T_TERM, T_CUR, T_METH, T_MSG, T_MSG_DESC _
                                                       , T_T1, T_T2, T_T3, T_T4, T_T5, T_CUS_ZONE}, True)

                    ' TP2 is passed to the shared helper so its optional-field values are cleared
                    ' along with the fixed controls above.
                    CustomClass.CustomModule.ClearValueOptionalField(TP2)

                    ' Resetting this flag means a later save moves images only if a new upload
                    ' sets it again.
                    UploadFile = False
                    P_PIC.ImageLocation = Nothing
                    ' Pre-fills the account with the default returned for the parameters "AR",
                    ' "DEFAULT", "DEFAULT".
                    T_ACC.Text = NullOK(GetFunction("DORVOLIO_FUN_ACC", "P1", "AR", "P2", "DEFAULT", "P3", "DEFAULT"))
                ElseIf sender Is M_SAVE Then
                    ' The inner Try keeps save errors inside this branch, so the DialogResult
                    ' below is not set when saving fails.
                    Try
                        Dim Info As New SaveInfo
                        ' A True result from MyPermission means the action is refused, so the
                        ' branch exits. Insert needs Add rights and update needs Update rights.
                        If M_SAVE.Tag = "" Then
                            If MyPermission(FrmRep.FrmView, Permission.Add, UCase(Me.Name)) Then Exit Sub
                        Else
                            If MyPermission(FrmRep.FrmView, Permission.Update, UCase(Me.Name)) Then Exit Sub
                        End If
                        If Permission_Save() Then Exit Sub

                        Info.ProID = Nothing
                        ' The ID is fixed before anything is written: insert must not hit an
                        ' existing row and update must find one.
                        If M_SAVE.Tag = "" Then
                            If UCase(T_ID.Text.Trim) = "***NEW***" Then
                                ' For a placeholder ID, the prefix function is first called with 0
                                ' to get the candidate ID and check it for a clash. It is called
                                ' again with 1 only if no row already has that ID.
                                Info.ProID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "MT-CUS", "P2", 0)
                                If Exist("dorvolio_mt_cus", "var_id", {"var_id", "=", Info.ProID}, {"customer", Info.ProID}, True) Then Exit Sub
                                Info.ProID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "MT-CUS", "P2", 1)
                            Else
                                ' A hand-typed ID is kept as entered, but the insert is abandoned
                                ' if a customer with that ID already exists.
                                Info.ProID = T_ID.Text.Trim
                                If Exist("dorvolio_mt_cus", "var_id", {"var_id", "=", Info.ProID}, {"customer", Info.ProID}, True) Then Exit Sub
                            End If
                        Else
                            Info.ProID = T_ID.Text.Trim
                            ' On update the row must still exist. Otherwise a message is shown,
                            ' focus returns to the ID box and nothing is written.
                            If Not Exist("dorvolio_mt_cus", "var_id", {"var_id", "=", Info.ProID}, {"customer", Info.ProID}, False) Then
                                Loading_Message(3, 10, "customer", Info.ProID)
                                T_ID.Focus()
                                Exit Sub
                            End If
                        End If
                        If M_SAVE.Tag = "" Then
                            InsertTable("dorvolio_mt_cus", "var_id", Info.ProID _
                                        , "var_name", T_NAME_EN.Text.Trim _
                                        , "var_name_other", T_NAME_KH.Text.Trim _
                                        , "var_name_con", T_NAME_CON.Text.Trim _
                                        , "var_tel1", T_TEL1.Text.Trim _
                                        , "var_tel2", T_TEL2.Text.Trim _
                                        , "var_fax", T_FAX.Text.Trim _
                                        , "var_web", T_WEB.Text.Trim _
                                        , "var_email", T_EMAIL.Text.Trim _
                                        , "var_addr", T_ADDR.Text.Trim _
                                        , "var_pricecode", T_PRICECODE.Text.Trim _
                                        , "var_desc", T_DESC.Text.Trim _
                                        , "var_groupid", T_CUS_GRO.Text.Trim _
                                        , "var_accid", T_ACC.Text.Trim _
                                        , "var_tax", T_TAX.Text.Trim _
                                        , "var_term", T_TERM.Text.Trim _
                                        , "var_pmttype", T_METH.Text.Trim _
                                        , "var_cur", T_CUR.Text.Trim _
                                        , "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", Info.ProID & Path.GetExtension(P_PIC.ImageLocation)) _
                                        , "var_addr1", Addr(0).Text.Trim _
                                        , "var_addr2", Addr(1).Text.Trim _
                                        , "var_addr3", Addr(2).Text.Trim _
                                        , "var_addr4", Addr(3).Text.Trim _
                                        , "var_addr5", Addr(4).Text.Trim _
                                        , "var_addr6", Addr(5).Text.Trim _
                                        , "var_addr7", Addr(6).Text.Trim _
                                        , "dou_limit", ToDouble(T_CREDIT.Text.Trim, P_DEC_AMT) _
                                        , "tin_inactive", If(K_INC.Checked, 1, 0) _
                                        , "tin_so", If(K_SO.Checked, 1, 0) _
                                        , "tin_si", If(K_SI.Checked, 1, 0) _
                                        , "tin_overcredit", If(K_CREDIT.Checked, 1, 0) _
                                        , "tin_overduedate", If(K_DUEDATE.Checked, 1, 0) _
                                        , "tin_block", If(K_BLO.Checked, 1, 0) _
                                        , "tin_alertmsg", If(K_ALE.Checked, 1, 0) _
                                        , "int_msg", ToDouble(T_MSG.Text.Trim, 0) _
                                        , "var_create", UID _
                                        , "dat_create", Now _
                                        , "var_modify", UID _
                                        , "dat_modify", Now _
                                        , "var_cus_zone", T_CUS_ZONE.Text.Trim)
                            ' Detail rows are written only after the header row exists under
                            ' Info.ProID.
                            Insert_Detail(Info.ProID)
                            ' Marking the Tag and showing the final ID turns later saves of this
                            ' record into updates.
                            M_SAVE.Tag = "SAVE" : T_ID.Text = Info.ProID
                            CustomClass.CustomModule.EnableCtrl(True, M_DELETE, M_ATTACH, M_COPY_1, M_COPY_2, M_KEY)
                            MyLog(35, 0, Info.ProID)
                            Loading_Message(1, 0, "customer", Info.ProID)
                        Else
                            ' Matches the insert column for column except that the creator fields
                            ' are left untouched and only the modify user and time change.
                            UpdateTable("dorvolio_mt_cus", {"var_id", "=", Info.ProID} _
                                        , "var_name", T_NAME_EN.Text.Trim _
                                        , "var_name_other", T_NAME_KH.Text.Trim _
                                        , "var_name_con", T_NAME_CON.Text.Trim _
                                        , "var_tel1", T_TEL1.Text.Trim _
                                        , "var_tel2", T_TEL2.Text.Trim _
                                        , "var_fax", T_FAX.Text.Trim _
                                        , "var_web", T_WEB.Text.Trim _
                                        , "var_email", T_EMAIL.Text.Trim _
                                        , "var_addr", T_ADDR.Text.Trim _
                                        , "var_pricecode", T_PRICECODE.Text.Trim _
                                        , "var_desc", T_DESC.Text.Trim _
                                        , "var_groupid", T_CUS_GRO.Text.Trim _
                                        , "var_accid", T_ACC.Text.Trim _
                                        , "var_tax", T_TAX.Text.Trim _
                                        , "var_term", T_TERM.Text.Trim _
                                        , "var_pmttype", T_METH.Text.Trim _
                                        , "var_cur", T_CUR.Text.Trim _
                                        , "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", Info.ProID & Path.GetExtension(P_PIC.ImageLocation)) _
                                        , "var_addr1", Addr(0).Text.Trim _
                                        , "var_addr2", Addr(1).Text.Trim _
                                        , "var_addr3", Addr(2).Text.Trim _
                                        , "var_addr4", Addr(3).Text.Trim _
                                        , "var_addr5", Addr(4).Text.Trim _
                                        , "var_addr6", Addr(5).Text.Trim _
                                        , "var_addr7", Addr(6).Text.Trim _
                                        , "dou_limit", ToDouble(T_CREDIT.Text.Trim, P_DEC_AMT) _
                                        , "tin_inactive", If(K_INC.Checked, 1, 0) _
                                        , "tin_so", If(K_SO.Checked, 1, 0) _
                                        , "tin_si", If(K_SI.Checked, 1, 0) _
                                        , "tin_overcredit", If(K_CREDIT.Checked, 1, 0) _
                                        , "tin_overduedate", If(K_DUEDATE.Checked, 1, 0) _
                                        , "tin_block", If(K_BLO.Checked, 1, 0) _
                                        , "tin_alertmsg", If(K_ALE.Checked, 1, 0) _
                                        , "int_msg", ToDouble(T_MSG.Text.Trim, 0) _
                                        , "var_modify", UID _
                                        , "dat_modify", Now _
                                        , "var_cus_zone", T_CUS_ZONE.Text.Trim)
                            Insert_Detail(Info.ProID)

                            ' The second MyLog argument differs by action: 0 after insert, 2 after
                            ' update, 1 after delete and 6 after a key change.
                            MyLog(35, 2, Info.ProID)
                            Loading_Message(1, 2, "customer", Info.ProID)
                        End If
                        ' Ship addresses and optional fields are saved on both paths, always under
                        ' the ID fixed above.
                        MyShipAddress(Info.ProID)
                        CustomClass.CustomModule.SaveOptionField(TP2, FIELD_FORM.MTCUS, Info.ProID)
                        ' The image root comes from the IMG_PATH row of dorvolio_sys_config, taking the
                        ' first column of the first row; COALESCE turns a null name into an empty
                        ' string.
                        Info.Image_Dir = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                        ' Images are moved only when the configured root exists and this session
                        ' uploaded a file.
                        If DirectoryExists(Info.Image_Dir) And UploadFile Then
                            Dim Mover As New SaveInfo.FileMover With {.Info = Info}
                            Dim DirTemp = Application.StartupPath & "\File\IMG\MT_CUS"
                            ' Con_Dir keeps the bare root before Image_Dir gets "\MT_CUS"
                            ' appended. For a root of X\IMG, files go to X\IMG\MT_CUS and
                            ' thumbnails to X\IMG\MT_CUS\thumb.
                            Mover.Con_Dir = Info.Image_Dir
                            Info.Image_Dir &= "\MT_CUS"
                            If DirectoryExists(DirTemp) Then
                                If Not DirectoryExists(Info.Image_Dir) Then My.Computer.FileSystem.CreateDirectory(Info.Image_Dir)
                                ' Each file in the local temp folder is passed to the mover, which
                                ' shares Info and so sees the final ID and target folder.
                                My.Computer.FileSystem.GetFiles(DirTemp).ToList.ForEach(AddressOf Mover.File_Move)
                                If Not DirectoryExists(Info.Image_Dir & "\thumb") Then My.Computer.FileSystem.CreateDirectory(Info.Image_Dir & "\thumb")
                                My.Computer.FileSystem.GetFiles(DirTemp).ToList.ForEach(AddressOf Mover.File_Thumb)
                            End If
                        End If
                        ' Setting DialogResult on a form shown modally closes it and reports the
                        ' save to the caller.
                        If Modal Then Me.DialogResult = Windows.Forms.DialogResult.Yes
                    Catch ex As Exception
                        ' Any failure after a write, such as the image-path lookup, is reported
                        ' here; rows already written stay in place.
                        Loading_Message(0, 9, ex.Message)
                    End Try

                ElseIf sender Is M_DELETE Then
                    If MyPermission(FrmRep.FrmView, Permission.Delete, UCase(Me.Name)) Then Exit Sub
                    ' Deletion is refused while SysInUsed reports that the customer is still
                    ' referenced.
                    If SysInUsed("MT_CUS", T_ID.Text.Trim) Then Exit Sub
                    ' Rows are removed only when Loading_Message returns True.
                    If Loading_Message(2, 5, "customer", T_ID.Text.Trim) Then
                        DeleteTable("dorvolio_mt_cus", "var_id", "=", T_ID.Text.Trim)
                        ' Ship addresses are shared by several record types, so only rows whose
                        ' type is MT-CUS for this ID are removed.
                        DeleteTable("dorvolio_mt_ship_addr", "var_num", "=", T_ID.Text.Trim, "AND", "var_type", "=", "MT-CUS")
                        DeleteOptionFieldValue(FIELD_FORM.MTCUS, T_ID.Text.Trim)
                        Dim Directory As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                        ' Removes this customer's own image folder under the configured root, with
                        ' all its contents.
                        If DirectoryExists(Directory & "\MT_CUS\" & T_ID.Text.Trim) Then My.Computer.FileSystem.DeleteDirectory(Directory & "\MT_CUS\" & T_ID.Text.Trim, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Directory = Application.StartupPath & "\File\IMG\MT_CUS"
                        ' The whole local temp image folder is also wiped, so no leftover upload
                        ' is moved on a later save.
                        If DirectoryExists(Directory) Then My.Computer.FileSystem.DeleteDirectory(Directory, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        MyLog(35, 1, T_ID.Text.Trim)
                        Loading_Message(1, 1, "customer", T_ID.Text.Trim)
                        ' Re-enters this handler through the New branch so the form is left on a
                        ' blank record.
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
                    Dim FrmKey As New MT_CHA_KEY
                    With FrmKey
                        .Text = "Change Key of Customer"
                        .L_OLD_ID.Text = "Old Customer Code"
                        .L_NEW_ID.Text = "New Customer Code"
                        .T_OLD_ID.Text = T_ID.Text.Trim
                        ' The change-key dialog gets the table and column names through Param, in
                        ' that order.
                        .Param.Add("dorvolio_mt_cus")
                        .Param.Add("var_cusid")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            MyLog(35, 6, .T_OLD_ID.Text.Trim & " to " & .T_NEW_ID.Text.Trim)
                            ' After a successful key change, the stored position is recalculated
                            ' from the new ID before B_N is clicked.
                            ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", .T_NEW_ID.Text.Trim, "")
                            B_N.PerformClick()
                        End If
                    End With
                ElseIf sender Is M_ATTACH Then
                    Dim FrmUpload As New MT_UPLOAD
                    With FrmUpload
                        .Param.Add("MT_CUS")
                        .Param.Add(T_ID.Text.Trim)
                        .ShowDialog()
                        ' Runs after the upload dialog closes and passes the customer's attachment
                        ' folder and the M_ATTACH item.
                        MyAttachFile("MT_CUS\" & T_ID.Text.Trim, "", M_ATTACH)
                    End With
                ElseIf sender Is M_IMPORT Then
                    If MyPermission(FrmRep.FrmView, Permission.Import, UCase(Me.Name)) Then Exit Sub
                    ' The first constructor argument is 0 here and 1 in the export branch; each
                    ' branch checks its own permission first.
                    With New IE.SYS_IE(0, IE.SYS_IE.FORM_NAME.Customer, "customer") With {.Text = "Customer"}
                        .ShowDialog()
                    End With
                ElseIf sender Is M_EXPORT Then
                    If MyPermission(FrmRep.FrmView, Permission.Export, UCase(Me.Name)) Then Exit Sub
                    With New IE.SYS_IE(1, IE.SYS_IE.FORM_NAME.Customer, "customer") With {.Text = "Customer"}
                        .ShowDialog()
                    End With
                ElseIf sender Is MS_CLOSE Then
                    Me.Close()
                End If
            End With
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Clicks on a header cell give an index of -1 and are ignored, so only real cells trigger
        ' the action.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter runs the same routine as a double-click, so keyboard and mouse users get the same
        ' result.
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
End Class
