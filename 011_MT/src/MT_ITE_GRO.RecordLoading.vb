' Loads one item-group record's account settings and picture into the form. MyPagination switches
' the toolbar to save mode and clears every account code/name pair. It then queries the settings
' rows for the group in T_ID and routes each row to a textbox pair by its type, and for COGS rows
' also by subgroup. Next it copies the stored picture into a local folder for display and records
' in UploadFile whether a file was found. Finally it refreshes the attachment control. The sort
' field's key handler restricts typing to integers.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.IO
Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    Enum CTRL_KEYPRESS
        T_IC
        T_IC_DET
        T_REV
        T_REV_DET
        T_REV_RET
        T_REV_RET_DET
        T_COGS
        T_COGS_DET
        T_AC1
        T_AC1_DET
        T_AC2
        T_AC2_DET
        T_AC3
        T_AC3_DET
        T_AC4
        T_AC4_DET
        T_AC5
        T_AC5_DET
        T_IA
        T_IA_DET
        T_IU
        T_IU_DET
        T_TYPE
        T_ID
        ''' <summary>
        ''' GRID_FIND takes T_ID's value, so counting resumes from it: T_ID and GRID_FIND are both
        ''' 23, and T_UR becomes 24.
        ''' </summary>
        GRID_FIND = T_ID
        T_UR
        T_DD
        T_AD
        T_DE
    End Enum

    Public Sub MyPagination()
        M_SAVE.Tag = "Save"
        EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP, M_SAVE)
        ' Clearing first means an account with no settings row stays blank instead of keeping the
        ' previous record's value.
        ClearCtrl({T_IC, T_IC_NAME, _
                  T_REV, T_REV_NAME, _
                  T_REV_RET, T_REV_RET_NAME, _
                  T_COGS, T_COGS_NAME, _
                  T_AC1, T_AC1_NAME, _
                  T_AC2, T_AC2_NAME, _
                  T_AC3, T_AC3_NAME, _
                  T_AC4, T_AC4_NAME, _
                  T_AC5, T_AC5_NAME, _
                  T_IA, T_IA_NAME, _
                  T_IU, T_IU_NAME, _
                  T_UR, T_UR_NAME, _
                  T_DD, T_DD_NAME, _
                  T_AD, T_AD_NAME, _
                  T_DE, T_DE_NAME}, _
                  True)
        ' The LEFT JOIN keeps a settings row even when its account is missing, and COALESCE turns
        ' the NULLs into '' so the Text assignments below never receive DBNull.
        Dim Tb As DataTable = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id", "COALESCE(T1.var_type,'') AS 'var_type',COALESCE(T1.var_subgroupid,'') AS 'var_subgroupid',COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'", Nothing, {"T1.var_groupid", "=", T_ID.Text.Trim}, Nothing, Nothing)
        For Each r As DataRow In Tb.Rows
            ' Rows with an unlisted type are ignored. If two rows share a type, the later row
            ' overwrites the earlier one.
            Select Case r.Item("var_type")
                Case "COGS-GRO"
                    ' Only COGS rows are split by subgroup: "NA" fills the main COGS pair, and AC1
                    ' to AC5 fill the extra pairs. Any other subgroup is dropped.
                    Select Case r.Item("var_subgroupid")
                        Case "NA"
                            T_COGS.Text = r.Item("var_accid")
                            T_COGS_NAME.Text = r.Item("var_name")
                        Case "AC1"
                            T_AC1.Text = r.Item("var_accid")
                            T_AC1_NAME.Text = r.Item("var_name")
                        Case "AC2"
                            T_AC2.Text = r.Item("var_accid")
                            T_AC2_NAME.Text = r.Item("var_name")
                        Case "AC3"
                            T_AC3.Text = r.Item("var_accid")
                            T_AC3_NAME.Text = r.Item("var_name")
                        Case "AC4"
                            T_AC4.Text = r.Item("var_accid")
                            T_AC4_NAME.Text = r.Item("var_name")
                        Case "AC5"
                            T_AC5.Text = r.Item("var_accid")
                            T_AC5_NAME.Text = r.Item("var_name")
                    End Select

                Case "IC-GRO"
                    T_IC.Text = r.Item("var_accid")
                    T_IC_NAME.Text = r.Item("var_name")
                Case "IC-IA-GRO"
                    T_IA.Text = r.Item("var_accid")
                    T_IA_NAME.Text = r.Item("var_name")
                Case "IC-IU-GRO"
                    T_IU.Text = r.Item("var_accid")
                    T_IU_NAME.Text = r.Item("var_name")
                Case "REVENUE-GRO"
                    T_REV.Text = r.Item("var_accid")
                    T_REV_NAME.Text = r.Item("var_name")
                Case "REVENUE_RETURN-GRO"
                    T_REV_RET.Text = r.Item("var_accid")
                    T_REV_RET_NAME.Text = r.Item("var_name")
                Case "UNEARNED_REVENUE-GRO"
                    T_UR.Text = r.Item("var_accid")
                    T_UR_NAME.Text = r.Item("var_name")
                Case "DEFERRED_DISCOUNT-GRO"
                    T_DD.Text = r.Item("var_accid")
                    T_DD_NAME.Text = r.Item("var_name")
                Case "FA_ACCU_DEPRE-GRO"
                    T_AD.Text = r.Item("var_accid")
                    T_AD_NAME.Text = r.Item("var_name")
                Case "FA_DEPRE_EXP-GRO"
                    T_DE.Text = r.Item("var_accid")
                    T_DE_NAME.Text = r.Item("var_name")
            End Select

        Next

        ' An empty picture name clears the preview and marks that there is no file.
        If T_PIC.Text.Trim = "" Then
            P_PIC.ImageLocation = Nothing
            UploadFile = False
        Else
            ' An IMG_PATH row must exist in dorvolio_sys_config. With no row, the (0)(0) index throws
            ' before any file check.
            Dim ImageLoc As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
            ' For example, a config path of D:\Img and a picture named a.jpg give
            ' D:\Img\MT_ITE_GRO\a.jpg.
            ImageLoc = ImageLoc & "\MT_ITE_GRO\" & T_PIC.Text.Trim
            If FileExists(ImageLoc) Then

                ' The local folder is deleted with its contents and recreated, so a picture from
                ' an earlier record never lingers there.
                Dim strPath As String = Application.StartupPath & "\File\IMG\MT_ITE_GRO"
                If DirectoryExists(strPath) Then
                    My.Computer.FileSystem.DeleteDirectory(strPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If

                My.Computer.FileSystem.CreateDirectory(strPath)
                ' The copy is always named "1" plus the source extension, e.g. 1.jpg, and CopyFile
                ' overwrites any existing file.
                strPath = strPath & "\" & "1" & System.IO.Path.GetExtension(ImageLoc)
                My.Computer.FileSystem.CopyFile(ImageLoc, strPath, True)
                ' The preview shows the local copy, not the file at the configured path.
                P_PIC.ImageLocation = strPath
                UploadFile = True
            Else
                ' A name whose file no longer exists is treated the same as having no picture.
                P_PIC.ImageLocation = Nothing
                UploadFile = False
            End If
        End If
        T_NAME.Focus()
        ' Attachments are looked up under the key MT_ITE_GRO\ plus the trimmed record id.
        CustomClass.CustomModule.MyAttachFile("MT_ITE_GRO\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub

    Public Sub T_SORT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_SORT.KeyPress
        ' The keystroke is passed to IntegerInput with the sort textbox, so that field accepts
        ' integer input.
        IntegerInput(e, DirectCast(sender, TextBox))
    End Sub

End Class
