' One handler serves every toolbar menu item of the item group form, telling them apart by
' comparing the sender with each menu control. New empties the fields, resets the save mode and
' reloads the general settings. Save checks permission, inserts or updates the group row and its
' detail rows, then copies staged images to the configured image folder. Duplicate and Delete act
' on the record shown on screen. M_SAVE.Tag holds the mode the branches share: empty means the
' next save adds a record, and "SAVE" means it updates one.
Imports CustomClass.CustomModule
Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    Sub MENU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_NEW.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ClearCtrl(New Control() {T_ID, T_NAME, T_DESC, T_IC, T_IC_NAME, T_REV, T_REV_NAME, T_REV_RET, T_REV_RET_NAME, T_COGS, T_COGS_NAME, T_AC1, T_AC1_NAME, _
                                     T_AC2, T_AC2_NAME, T_AC3, T_AC3_NAME, T_AC4, T_AC4_NAME, T_AC5, T_AC5_NAME, T_IA, T_IA_NAME, _
                                     T_IU, T_IU_NAME, K_INA, C_TYPE, K_POS, T_SORT, T_UR, T_UR_NAME, T_DD, T_DD_NAME, K_ADD_ON, T_AD, T_AD_NAME, T_DE, T_DE_NAME}, True)
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            Prefix()
            ' With an empty tag, the next Save needs Add permission, checks that the code is
            ' unique and inserts rather than updates.
            M_SAVE.Tag = ""
            M_ATTACH.Image = Nothing
            ARR_INDEX(34) = -1
            T_ID.Focus()
            ' The procedure returns two tables. GetAllData is called once for each row of the
            ' first table, and GetAllDataUser once for each row of the second.
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")
            DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf GetAllData)
            DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf GetAllDataUser)
            ' Save copies images only while this flag is True, so a new record starts with no
            ' staged attachment.
            UploadFile = False 'clear attach file
            P_PIC.ImageLocation = Nothing
        ElseIf sender Is M_SAVE Then
            Try
                Dim PathImg As String
                If M_SAVE.Tag = "" Then
                    ' MyPermission returning True means the action is refused, and Exit Try then
                    ' skips the writes and the image copy.
                    If MyPermission(0, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then Exit Try
                Else
                    If MyPermission(0, CustomClass.CustomModule.Permission.Edit, UCase(Me.Name)) = True Then Exit Try
                End If
                ' Permission_Save is a further check that can block the save after the add or edit
                ' permission has passed.
                If Permission_Save() = True Then Exit Try
                If M_SAVE.Tag = "" Then ' add new
                    ' The code must not already exist in dorvolio_mt_ite_gro. On a clash, focus returns
                    ' to the code box and nothing is written.
                    If Exist("dorvolio_mt_ite_gro", "var_id", New Object() {"var_id", "=", T_ID.Text.Trim}, New String() {"item group code", T_ID.Text.Trim}, True) = True Then T_ID.Focus() : Exit Try
                    ' var_img is built from the code and the picture's extension. For example,
                    ' code "G01" with a picture at "C:\a\b.png" stores "G01.png". With no picture
                    ' it stores an empty string.
                    InsertTable("dorvolio_mt_ite_gro", "var_id", T_ID.Text.Trim, "var_type", C_TYPE.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, _
                                "tin_inactive", If(K_INA.Checked = True, 1, 0), _
                                "tin_pos", If(K_POS.Checked = True, 1, 0), _
                                "int_sort", ToDouble(T_SORT.Text.Trim, 0), _
                                "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", T_ID.Text.Trim + IO.Path.GetExtension(P_PIC.ImageLocation)), _
                                "var_prefix", C_PREFIX.SelectedValue, _
                                "tin_addon", If(K_ADD_ON.Checked = True, 1, 0))
                    ' Detail rows are written after the header row, and the same happens on
                    ' update.
                    Insert_Detail(T_ID.Text.Trim)
                    ' From here on, saves of this record take the update branch.
                    M_SAVE.Tag = "SAVE"
                    EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP)
                    MyLog(ModuleType.MT_ITE_GRO, ActionType.Add, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Info, MSG_KEY.Insert, "item group", T_ID.Text.Trim)
                Else
                    ' The row is found by the current text of the code box. If the code was edited
                    ' after loading, this matches the new code, not the one that was loaded.
                    UpdateTable("dorvolio_mt_ite_gro", New Object() {"var_id", "=", T_ID.Text.Trim}, "var_id", T_ID.Text.Trim, "var_type", C_TYPE.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, _
                                "tin_inactive", If(K_INA.Checked = True, 1, 0), _
                                "tin_pos", If(K_POS.Checked = True, 1, 0), _
                                "int_sort", ToDouble(T_SORT.Text.Trim, 0), _
                                "var_img", If(NullOK(P_PIC.ImageLocation) = "", "", T_ID.Text.Trim + IO.Path.GetExtension(P_PIC.ImageLocation)), _
                                "var_prefix", C_PREFIX.SelectedValue, _
                                "tin_addon", If(K_ADD_ON.Checked = True, 1, 0))
                    Insert_Detail(T_ID.Text.Trim)
                    MyLog(ModuleType.MT_ITE_GRO, ActionType.Edit, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Info, MSG_KEY.Update, "item group", T_ID.Text.Trim)
                End If
                'CONF FOR UPLOAD FILE
                PathImg = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                ' Both the configured folder and a staged upload are needed; otherwise no image is
                ' copied.
                If DirectoryExists(PathImg) = True And UploadFile = True Then
                    ' A local staging folder under the program directory holds the images waiting
                    ' to be copied.
                    Dim FolMainImg As String = Application.StartupPath & "\File\IMG\MT_ITE_GRO"
                    Dim UploadImg As New UploadImg(Me)
                    UploadImg.MainImgPath = PathImg 'Store img in main father folder
                    ' MainImgPath keeps the parent folder, while PathImg now points to the module
                    ' subfolder.
                    PathImg += "\MT_ITE_GRO"
                    UploadImg.PathImg = PathImg

                    If DirectoryExists(FolMainImg) = True Then
                        If DirectoryExists(PathImg) = False Then My.Computer.FileSystem.CreateDirectory(PathImg) 'Create and save in sub folder
                        ' Every file in the staging folder is copied, not only the file for this
                        ' group's code.
                        My.Computer.FileSystem.GetFiles(FolMainImg).ToList.ForEach(AddressOf UploadImg.CopyFile) 'Copy all img in folder to detail proj

                        If DirectoryExists(PathImg + "\thumb") = False Then My.Computer.FileSystem.CreateDirectory(PathImg + "\thumb") 'Create thumb folder
                        ' Thumbnails are made from the same staged files into the thumb subfolder,
                        ' which is created first if needed.
                        My.Computer.FileSystem.GetFiles(FolMainImg).ToList.ForEach(AddressOf UploadImg.CopyFileThumb) 'Create thumbnails
                    End If
                End If
            Catch ex As Exception
                ' Any failure, including the config lookup, is shown as a critical message.
                ' Database writes made before the failure are kept.
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.Message, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then ' duplicate condition
            ' Duplicating needs Add permission because it leads to an insert.
            If MyPermission(0, CustomClass.CustomModule.Permission.Add, UCase(Me.Name)) = True Then Exit Sub
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            M_SAVE.Tag = "" 'reset value y save state
            ' The other fields keep their values, so "G01" becomes "G01_Copy" and saving inserts a
            ' new group with the same settings.
            T_ID.Text += "_Copy"
            ARR_INDEX(34) = -1
            T_ID.Focus()
        ElseIf sender Is M_ATTACH Then
            Dim UP As New MT_UPLOAD
            With UP
                ' The upload dialog gets the module name and then the group code, in that order.
                .Param.Add("MT_ITE_GRO")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' After the dialog closes, the attach button is refreshed from the folder named by
                ' the module and code.
                MyAttachFile("MT_ITE_GRO\" + T_ID.Text.Trim, "", M_ATTACH)
            End With
        ElseIf sender Is M_DELETE Then
            If MyPermission(0, CustomClass.CustomModule.Permission.Delete, UCase(Me.Name)) = True Then Exit Sub
            Dim ID As String = T_ID.Text.Trim
            ' A group that SysInUsed reports as in use is not deleted.
            If SysInUsed("MT_ITE_GRO", ID) = True Then Exit Sub
            ' Nothing is deleted unless the user confirms.
            If Loading_Message(CustomClass.CustomModule.MSG_TYPE.Question, MSG_KEY.Confirm_Delete, "item group", ID) = True Then
                DeleteTable("dorvolio_mt_ite_gro", "var_id", "=", ID)
                'Delete account setup
                Dim arr As String() = New String() {"IC-GRO", "REVENUE-GRO", "REVENUE_RETURN-GRO", "COGS-GRO", "IC-IA-GRO", "IC-IU-GRO", "UNEARNED_REVENUE-GRO", "DEFERRED_DISCOUNT-GRO", "FA_ACCU_DEPRE-GRO", "FA_DEPRE_EXP-GRO"}
                ' The group's account setup rows of these ten types are removed together with
                ' the group.
                DeleteTable("dorvolio_mt_acc_set", New Object() {"var_groupid", "=", T_ID.Text.Trim, "AND", "var_type", "IN", arr})
                MyLog(ModuleType.MT_ITE_GRO, ActionType.Delete, ID)
                Loading_Message(MSG_TYPE.Info, MSG_KEY.Delete, "item group", ID)
                ' Clicking New afterwards clears the form and returns it to add mode.
                M_NEW.PerformClick()
            End If
        ElseIf sender Is M_IMPORT Then
            ' Import and export each need their own permission before the shared import/export
            ' dialog opens.
            If MyPermission(0, CustomClass.CustomModule.Permission.Import, UCase(Me.Name)) = True Then Exit Sub
            Dim IMP As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Import, IE.SYS_IE.FORM_NAME.MT_ITE_GRO, "item group")
            With IMP
                .Text = "Item Group"
                .ShowDialog()
            End With
        ElseIf sender Is M_EXPORT Then
            If MyPermission(0, CustomClass.CustomModule.Permission.Export, UCase(Me.Name)) = True Then Exit Sub
            Dim EXP As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Export, IE.SYS_IE.FORM_NAME.MT_ITE_GRO, "item group")
            With EXP
                .Text = "Item Group"
                .ShowDialog()
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' On load, the form's icon is set and the MAIN strip is given overflow handling.
    ''' </summary>
    Public Sub MT_ITE_GRO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
    End Sub
End Class
