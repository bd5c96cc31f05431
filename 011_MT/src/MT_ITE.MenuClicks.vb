' Handles every menu command of the item master form in one click handler, choosing the branch by
' which menu item raised the event. New resets the form, Save writes the item row, its details and
' optional fields and then copies staged images, and Delete removes the item from several related
' tables and its image folders. The branches share state through the form: M_SAVE.Tag is empty for
' an unsaved item and "SAVE" once stored, T_ID holds the item id, UploadFile marks a newly picked
' image, and ARR_INDEX(3) holds a record position. Save relies on New having cleared the tag and
' set the id marker first.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.IO
Imports ImportExport

Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each branch compares sender by reference, so a menu item added to the Handles list does
    ''' nothing until it gets its own branch; any exception outside the Save branch is caught at the
    ''' end and shown as an error message.
    ''' </summary>
    Sub M_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DELETE.Click, M_ATTACH.Click, M_KEY.Click, MS_CLOSE.Click, M_COPY_2.Click, M_COPY_1.Click
        Try
            ' Puts the form into entry mode for a new item and reloads the default account
            ' settings.
            If sender Is M_NEW Then
                MyEnable(True)
                ' These commands need a stored item id, so they stay off until the first save
                ' enables them again; M_COPY_2 is left as it was.
                EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1, M_KEY)
                TC.SelectedTab = TP1

                ' Detail grids accept new rows only after the item exists, and the save branch
                ' switches them back on.
                DGV2.AllowUserToAddRows = False
                DGV3.AllowUserToAddRows = False

                ClearCtrl({T_ITE_GRO, C_TYPE, T_NAME_EN, T_NAME_KH, T_ORDER_PT,
                          T_ORDER_QTY, T_DESC_PUR, T_DESC_SAL, T_DESC, T_ITE_GRO, T_UOM,
                          T_VEN, T_IC, T_IC_NAME, T_REV, T_REV_NAME, T_REV_RET, T_REV_RET_NAME,
                          T_COGS, T_COGS_NAME, T_AC1, T_AC1_NAME, T_AC2, T_AC2_NAME, T_AC3, T_AC3_NAME,
                          T_AC4, T_AC4_NAME, T_AC5, T_AC5_NAME, T_IA, T_IA_NAME, T_IU, T_IU_NAME, T_ITEM_CODE, T_BARCODE,
                          K_INC, K_DISC, K_NOT_SALE, K_VAT, K_WHT, K_SCT, K_LOT, K_SCH, DGV1, DGV2, DGV3, T_ITE_OTL, K_SVC, T_UR, T_UR_NAME, T_DD, T_DD_NAME,
                          T_PROJECT, T_HOUSE_TYPE, T_HOUSE_NO, T_STREET_NO, T_AD, T_AD_NAME, T_DE, T_DE_NAME}, True)
                ' Prefix runs right after the clear, before the prefix combo is read during save.
                Prefix()
                ClearValueOptionalField(TP9)
                ' A grid bound to a DataSource cannot have its rows cleared directly without an
                ' exception, so bound grids are unbound and unbound grids are emptied.
                If IsNothing(DGV4.DataSource) Then DGV4.Rows.Clear() Else DGV4.DataSource = Nothing
                If IsNothing(DGV5.DataSource) Then DGV5.Rows.Clear() Else DGV5.DataSource = Nothing
                If IsNothing(DGV6.DataSource) Then DGV6.Rows.Clear() Else DGV6.DataSource = Nothing
                If IsNothing(DGV7.DataSource) Then DGV7.Rows.Clear() Else DGV7.DataSource = Nothing
                If IsNothing(DGV_ADDON.DataSource) Then DGV_ADDON.Rows.Clear() Else DGV_ADDON.DataSource = Nothing
                C_STATUS.SelectedIndex = 0
                C_RANGE.SelectedIndex = 1
                C_RANGE1.SelectedIndex = 1
                ' This marker is what the save branch checks to decide whether to generate a new
                ' number or take a typed id.
                T_ID.Text = "***NEW***"
                ' An empty tag makes the next save insert a row instead of updating one.
                M_SAVE.Tag = ""
                M_ATTACH.Image = Nothing
                ARR_INDEX(3) = -1
                ' Rows of the first result table go to ShowAccountRow and rows of the second to
                ' ShowAdditionalCogsLabel, one call per row.
                Dim Dset As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")
                Dset.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ShowAccountRow)
                Dset.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ShowAdditionalCogsLabel)
                ' With UploadFile false, a save copies no images unless a new picture is chosen
                ' afterwards.
                UploadFile = False
                P_PIC.ImageLocation = Nothing
            ElseIf sender Is M_SAVE Then
                Try
                    Dim Obj As New ObjectPost
                    ' An empty tag means an insert, which is checked against the add permission;
                    ' otherwise the edit permission applies, and a True result ends the save.
                    If M_SAVE.Tag = "" Then
                        If MyPermission(FrmRep.MT_ITE, Permission.ADD, UCase(Me.Name)) Then Exit Sub
                    Else
                        If MyPermission(FrmRep.MT_ITE, Permission.EDIT, UCase(Me.Name)) Then Exit Sub
                    End If
                    If Permission_Save() Then Exit Sub
                    Obj.Log_Number = Nothing
                    If M_SAVE.Tag = "" Then
                        ' An untouched marker means the number comes from the prefix function: the
                        ' call with 0 gives a candidate that is checked against existing ids, and
                        ' the number stored is fetched again with 1.
                        If UCase(T_ID.Text.Trim) = "***NEW***" Then
                            Obj.Log_Number = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "MT-ITE", "P3", 0)
                            If Exist("dorvolio_mt_ite", "var_id", {"var_id", "=", Obj.Log_Number}, {"item", Obj.Log_Number}, True) Then Exit Sub
                            Obj.Log_Number = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "MT-ITE", "P3", 1)
                        Else
                            ' A typed id is used exactly as entered, and the save stops if that id
                            ' is already taken.
                            Obj.Log_Number = T_ID.Text.Trim
                            If Exist("dorvolio_mt_ite", "var_id", {"var_id", "=", Obj.Log_Number}, {"item", Obj.Log_Number}, True) Then Exit Sub
                        End If
                    Else
                        ' Editing requires the row to still exist; if it has gone, the user is
                        ' warned and sent back to the id box.
                        Obj.Log_Number = T_ID.Text.Trim
                        If Not Exist("dorvolio_mt_ite", "var_id", {"var_id", "=", Obj.Log_Number}, {"item", Obj.Log_Number}, False) Then
                            Loading_Message(MSG_TYPE.WARN, MSG_KEY.NoExist, "item", Obj.Log_Number)
                            T_ID.Focus()
                            Exit Sub
                        End If
                    End If
                    If M_SAVE.Tag = "" Then
                        ' Checkboxes are stored as 1 or 0, and var_img stores the item id plus the
                        ' picture's extension, so id ITM-0001 with picture photo.jpg gives
                        ' "ITM-0001.jpg", or an empty string when no picture is set.
                        InsertTable("dorvolio_mt_ite", "var_id", Obj.Log_Number,
                                        "var_type", C_TYPE.Text.Trim,
                                        "var_name", T_NAME_EN.Text.Trim,
                                        "var_name_other", T_NAME_KH.Text.Trim,
                                        "var_groupid", T_ITE_GRO.Text.Trim,
                                        "var_uomid", T_UOM.Text.Trim,
                                        "var_venid", T_VEN.Text.Trim,
                                        "var_itemcode", T_ITEM_CODE.Text.Trim,
                                        "var_barcode", T_BARCODE.Text.Trim,
                                        "var_desc", T_DESC.Text.Trim,
                                        "var_desc_pur", T_DESC_PUR.Text.Trim,
                                        "var_desc_sal", T_DESC_SAL.Text.Trim,
                                        "dou_order_pt", ToDouble(T_ORDER_PT.Text.Trim, P_DEC_QTY),
                                        "dou_order_qty", ToDouble(T_ORDER_QTY.Text.Trim, P_DEC_QTY),
                                        "tin_inactive", If(K_INC.Checked, 1, 0),
                                        "tin_no_disc", If(K_DISC.Checked, 1, 0),
                                        "tin_no_sal", If(K_NOT_SALE.Checked, 1, 0),
                                        "tin_vat", If(K_VAT.Checked, 1, 0),
                                        "tin_wht", If(K_WHT.Checked, 1, 0),
                                        "tin_sct", If(K_SCT.Checked, 1, 0),
                                        "tin_lot", If(K_LOT.Checked, 1, 0),
                                        "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", Obj.Log_Number & Path.GetExtension(P_PIC.ImageLocation)),
                                        "var_prefix", C_PREFIX.SelectedValue,
                                        "var_create", UID,
                                        "dat_create", Now,
                                        "var_modify", UID,
                                        "dat_modify", Now,
                                        "var_ite_otlid", T_ITE_OTL.Text.Trim,
                                        "tin_svc", If(K_SVC.Checked, 1, 0),
                                        "tin_sch_item", If(K_SCH.Checked, 1, 0),
                                        "var_leasing_1", T_PROJECT.Text.Trim,
                                        "var_leasing_2", T_HOUSE_TYPE.Text.Trim,
                                        "var_leasing_3", T_HOUSE_NO.Text.Trim,
                                        "var_leasing_4", T_STREET_NO.Text.Trim)
                        ' Details are written after the header row in both branches, keyed by the
                        ' same id.
                        Insert_Detail(Obj.Log_Number)
                        ' From here on, saves go through the update branch for this id.
                        M_SAVE.Tag = "SAVE"
                        T_ID.Text = Obj.Log_Number
                        EnableCtrl(True, M_DELETE, M_ATTACH, M_COPY_1, M_COPY_2, M_KEY)
                        MyLog(ModuleType.MT_ITE, ActionType.SAVE, Obj.Log_Number)
                        Loading_Message(MSG_TYPE.OK, MSG_KEY.SaveSuccess, "item", Obj.Log_Number)
                        DGV3.AllowUserToAddRows = True
                        ' The component grid takes new rows only for the "Inventory Assembly"
                        ' type, while the other grid always does.
                        If C_TYPE.Text.Trim = "Inventory Assembly" Then DGV2.AllowUserToAddRows = True
                    Else
                        ' The update leaves out var_prefix and the create columns, so the original
                        ' prefix, creator and create time are kept.
                        UpdateTable("dorvolio_mt_ite", {"var_id", "=", Obj.Log_Number},
                                        "var_id", Obj.Log_Number,
                                        "var_type", C_TYPE.Text.Trim,
                                        "var_name", T_NAME_EN.Text.Trim,
                                        "var_name_other", T_NAME_KH.Text.Trim,
                                        "var_groupid", T_ITE_GRO.Text.Trim,
                                        "var_uomid", T_UOM.Text.Trim,
                                        "var_venid", T_VEN.Text.Trim,
                                        "var_itemcode", T_ITEM_CODE.Text.Trim,
                                        "var_barcode", T_BARCODE.Text.Trim,
                                        "var_desc", T_DESC.Text.Trim,
                                        "var_desc_pur", T_DESC_PUR.Text.Trim,
                                        "var_desc_sal", T_DESC_SAL.Text.Trim,
                                        "dou_order_pt", ToDouble(T_ORDER_PT.Text.Trim, P_DEC_QTY),
                                        "dou_order_qty", ToDouble(T_ORDER_QTY.Text.Trim, P_DEC_QTY),
                                        "tin_inactive", If(K_INC.Checked, 1, 0),
                                        "tin_no_disc", If(K_DISC.Checked, 1, 0),
                                        "tin_no_sal", If(K_NOT_SALE.Checked, 1, 0),
                                        "tin_vat", If(K_VAT.Checked, 1, 0),
                                        "tin_wht", If(K_WHT.Checked, 1, 0),
                                        "tin_sct", If(K_SCT.Checked, 1, 0),
                                        "tin_lot", If(K_LOT.Checked, 1, 0),
                                        "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", Obj.Log_Number & Path.GetExtension(P_PIC.ImageLocation)),
                                        "var_modify", UID,
                                        "dat_modify", Now,
                                        "var_ite_otlid", T_ITE_OTL.Text.Trim,
                                        "tin_svc", If(K_SVC.Checked, 1, 0),
                                        "tin_sch_item", If(K_SCH.Checked, 1, 0),
                                        "var_leasing_1", T_PROJECT.Text.Trim,
                                        "var_leasing_2", T_HOUSE_TYPE.Text.Trim,
                                        "var_leasing_3", T_HOUSE_NO.Text.Trim,
                                        "var_leasing_4", T_STREET_NO.Text.Trim)
                        Insert_Detail(Obj.Log_Number)
                        MyLog(ModuleType.MT_ITE, ActionType.EDIT_, Obj.Log_Number)
                        Loading_Message(MSG_TYPE.OK, MSG_KEY.EditSuccess, "item", Obj.Log_Number)
                    End If
                    ' Optional fields on TP9 are saved for both inserts and updates, after the
                    ' main row exists.
                    SaveOptionField(TP9, FIELD_FORM.MT_ITE_OP, Obj.Log_Number)
                    ' The image root comes from the IMG_PATH config row, taken from the first row
                    ' and column of the result.
                    Obj.Log_Pah = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", , {"var_id", "=", "IMG_PATH"})(0)(0)
                    ' Images are copied only when the configured root is reachable and a new image
                    ' was chosen; otherwise the save finishes without touching files.
                    If DirectoryExists(Obj.Log_Pah) = True And UploadFile = True Then
                        Dim up As New ObjectPost.UPIMG
                        up.Obj = Obj
                        ' Pictures wait in this local staging folder under the application path
                        ' until they are copied out.
                        Dim Source As String = Application.StartupPath & "\File\IMG\MT_ITE"
                        up.Path = Obj.Log_Pah
                        ' up.Path keeps the base root while Obj.Log_Pah is moved to the MT_ITE
                        ' subfolder.
                        Obj.Log_Pah = Obj.Log_Pah & "\MT_ITE"
                        If DirectoryExists(Source) Then
                            'copy to new path image
                            If Not DirectoryExists(Obj.Log_Pah) Then My.Computer.FileSystem.CreateDirectory(Obj.Log_Pah)
                            ' Every staged file is passed to up.Copy, and the thumb folder is
                            ' created before the same files go to up.CopyThumb.
                            My.Computer.FileSystem.GetFiles(Source).ToList.ForEach(AddressOf up.Copy)
                            'copy to new path thumb
                            If Not DirectoryExists(Obj.Log_Pah & "\thumb") Then My.Computer.FileSystem.CreateDirectory(Obj.Log_Pah & "\thumb")
                            My.Computer.FileSystem.GetFiles(Source).ToList.ForEach(AddressOf up.CopyThumb)
                        End If
                    End If
                    ' On a form shown as a dialog, setting DialogResult closes it and hands Yes
                    ' back to the caller.
                    If Modal Then DialogResult = Windows.Forms.DialogResult.Yes
                Catch ex As Exception
                    ' Save errors are reported here, so the outer handler never sees them.
                    Loading_Message(MSG_TYPE.ERR, MSG_KEY.Err, ex.Message)
                End Try
            ElseIf sender Is M_DELETE Then
                ' Delete needs the delete permission and stops if SysInUsed reports the id as in
                ' use.
                If MyPermission(FrmRep.MT_ITE, Permission.DELETE, UCase(Me.Name)) Then Exit Sub

                If SysInUsed("MT_ITE", T_ID.Text.Trim) Then Exit Sub

                ' Nothing is removed unless the user confirms the prompt.
                Dim No_Err As Boolean = Loading_Message(MSG_TYPE.QUES, MSG_KEY.Delete, "item", T_ID.Text.Trim)
                If No_Err Then
                    ' The item row and its uom, assembly, price and price history rows are all
                    ' removed by var_id.
                    DeleteTable("dorvolio_mt_ite", {"var_id", "=", T_ID.Text.Trim})
                    DeleteTable("dorvolio_mt_ite_uom", {"var_id", "=", T_ID.Text.Trim})
                    DeleteTable("dorvolio_mt_ite_ass", {"var_id", "=", T_ID.Text.Trim})
                    DeleteTable("dorvolio_mt_ite_pri", {"var_id", "=", T_ID.Text.Trim})
                    DeleteTable("dorvolio_mt_ite_pri_his", {"var_id", "=", T_ID.Text.Trim})
                    ' Account links store the item id in var_groupid, and only these eight link
                    ' types are removed.
                    Dim ListLinkAcc() As String = New String() {"IC", "REVENUE", "REVENUE_RETURN", "COGS", "IC-IA", "IC-IU", "UNEARNED_REVENUE", "DEFERRED_DISCOUNT"}
                    DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", T_ID.Text.Trim, "AND", "var_type", "IN", ListLinkAcc})
                    DeleteOptionFieldValue(FIELD_FORM.MT_ITE_OP, T_ID.Text.Trim)

                    Dim BaseImg As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", , {"var_id", "=", "IMG_PATH"})(0)(0)
                    ' Removes this item's folder under the image root together with all of its
                    ' contents.
                    If DirectoryExists(BaseImg & "\MT_ITE\" & T_ID.Text.Trim) Then My.Computer.FileSystem.DeleteDirectory(BaseImg & "\MT_ITE\" & T_ID.Text.Trim, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    'delete temp
                    Dim tem_path As String = Application.StartupPath & "\File\IMG\MT_ITE"
                    ' The whole staging folder is removed, not just files for this item.
                    If DirectoryExists(tem_path) Then My.Computer.FileSystem.DeleteDirectory(tem_path, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    MyLog(ModuleType.MT_ITE, ActionType.DELETE, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.OK, MSG_KEY.DeleteSuccess, "item", T_ID.Text.Trim)
                    ' Clicking New afterwards leaves the form empty and back in entry mode.
                    M_NEW.PerformClick()
                End If
            ElseIf sender Is M_COPY_1 Then
                Click_Copy_To()
            ElseIf sender Is M_COPY_2 Then
                Click_Copy_From()

            ElseIf sender Is M_KEY Then
                ' The key dialog receives the table name and column to rename, and on OK the
                ' change is logged as "old to new".
                Dim F As New MT_CHA_KEY
                With F
                    .Text = "Change Key of Item"
                    .L_OLD_ID.Text = "Old Item ID"
                    .L_NEW_ID.Text = "New Item ID"
                    .T_OLD_ID.Text = T_ID.Text.Trim
                    .Param.Add("dorvolio_mt_ite")
                    .Param.Add("var_itemid")
                    If .ShowDialog = DialogResult.OK Then
                        MyLog(ModuleType.MT_ITE, ActionType.CHA_KEY, .T_OLD_ID.Text.Trim & " to " & .T_NEW_ID.Text.Trim)
                        ' The new id's position is stored in ARR_INDEX(3) before B_N is clicked.
                        ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", .T_NEW_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is M_ATTACH Then
                Dim F As New MT_UPLOAD
                With F
                    .Param.Add("MT_ITE")
                    .Param.Add(T_ID.Text.Trim)
                    .ShowDialog()
                    ' After the upload dialog closes, MyAttachFile is called for the item's MT_ITE
                    ' subfolder with M_ATTACH.
                    MyAttachFile("MT_ITE" & "\" & T_ID.Text.Trim, "", M_ATTACH)
                End With
            ElseIf sender Is M_IMPORT Then
                If MyPermission(FrmRep.MT_ITE, Permission.IMPORT, UCase(Me.Name)) Then Exit Sub
                ' Import opens IE.SYS_IE_ITE, while export below opens SYS_IE, each after its own
                ' permission check.
                Dim F As New IE.SYS_IE_ITE(SYS_IE_ITE.IMP_EXP.IMP, SYS_IE_ITE.FORM_NAME.MT_ITE, "item")
                With F
                    .Text = "Item"
                    .ShowDialog()
                End With
            ElseIf sender Is M_EXPORT Then
                If MyPermission(FrmRep.MT_ITE, Permission.EXPORT, UCase(Me.Name)) Then Exit Sub
                Dim F As New SYS_IE(SYS_IE.IMP_EXP.EXP, SYS_IE.FORM_NAME.MT_ITE, "item")
                With F
                    .Text = "Item"
                    .ShowDialog()
                End With
            ElseIf sender Is MS_CLOSE Then
                Me.Close()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Err, ex.Message)
        End Try
    End Sub
End Class
