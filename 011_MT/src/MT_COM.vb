' Lets the user edit the single company record and keep two logo images and a set of attachments
' for it. The constructor calls MyLoadDetail to fill the form from the load procedure and to copy
' each stored logo into a local MT_COM image folder. The picture boxes then point at those local
' copies. On Save, MyInsertDetail copies each picture into the configured IMG_PATH folder and
' writes the record. The text, picture and remove handlers set the shared Edited flag, and
' FormClosing reads it to ask about unsaved changes.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.IO


''' <summary>
''' Settings form for the company record: text fields, two logos and the two footer texts are saved
''' to dorvolio_mt_com, and attachments are kept under MT_COM plus the database name.
''' </summary>
Public Class MT_COM
#Region " Dclr "
    ''' <summary>
    ''' The declared adapters and dataset are not read by any code here; loading and saving go
    ''' through the module helpers instead.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Set by user edits and picture changes, and cleared only after a successful save; FormClosing
    ''' uses it to decide whether to prompt.
    ''' </summary>
    Dim Edited As Boolean


#End Region

    Sub New()
        InitializeComponent()
        Try
            ' Any load error is shown as a message and the form still opens, keeping whichever
            ' fields were filled before the failure.
            MyLoadDetail()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Custom, MSG_KEY.Custom, ex.Message)
        End Try
    End Sub

#Region " Loaddetail "
    Sub MyLoadDetail()
        Dim ds As DataSet
        Dim R As DataRow
        ds = GetProcedure("DORVOLIO_PRO_LOAD_MT_COM")
        ' With no company row, every field stays empty and the attachment list is not loaded.
        If ds.Tables(0).Rows.Count > 0 Then
            R = ds.Tables(0).Rows(0)

            T_NAME_1.Text = R("var_name1")
            T_NAME_2.Text = R("var_name2")
            T_TEL.Text = R("var_tel1")
            T_FAX.Text = R("var_fax")
            T_EMAIL.Text = R("var_email")
            T_WEB.Text = R("var_website")
            T_ADDR_1.Text = R("var_addr1")
            T_ADDR_2.Text = R("var_addr2")
            T_HEAD.Text = R("var_repheader")
            T_TAX.Text = R("var_taxid")
            T_DESC_IN.Text = R("var_desc")
            T_DESC_QUO.Text = R("var_quo_footer")

            Dim IMG As String = Application.StartupPath & "\File\IMG\MT_COM"

            ' The stored logo path is copied into the local cache folder with overwrite, so a
            ' reload always refreshes the copy that the picture box shows.
            If FileExists(R("var_logo1")) = True Then
                If DirectoryExists(IMG) = False Then System.IO.Directory.CreateDirectory(IMG)
                IMG &= "\" & Path.GetFileName(R("var_logo1"))
                My.Computer.FileSystem.CopyFile(R("var_logo1"), IMG, True)
                P_PIC_1.ImageLocation = IMG
            End If
            ' IMG was extended with the first logo's file name (for example
            ' ...\File\IMG\MT_COM\abc_1.png), so it is reset to the folder before the second logo
            ' is handled.
            IMG = Application.StartupPath & "\File\IMG\MT_COM"
            If FileExists(R("var_logo2")) = True Then
                If DirectoryExists(IMG) = False Then System.IO.Directory.CreateDirectory(IMG)
                IMG &= "\" & Path.GetFileName(R("var_logo2"))
                My.Computer.FileSystem.CopyFile(R("var_logo2"), IMG, True)
                P_PIC_2.ImageLocation = IMG
            End If

            ' The same folder key, MT_COM plus the database name, is used again after the upload
            ' dialog closes.
            MyAttachFile("MT_COM\" & NullOK(Custom_Database), "", M_ATTACH)
        End If
    End Sub

#End Region

#Region " Insert "

    Sub MyInsertDetail()
        Try
            ' When this check returns True the method leaves without saving, and Edited stays set.
            If MyPermission(FrmRep.Frm1, Permission.Edited, UCase(Me.Name)) = True Then Exit Sub

            ' Rows(0) needs an IMG_PATH row in dorvolio_sys_config; if it is absent the Catch shows the
            ' error and nothing is saved.
            Dim IMG_PATH As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", , New Object() {"var_id", "=", "IMG_PATH"}).Rows(0).Item(0)

            ' The logo paths stay empty when IMG_PATH is not an existing folder or a picture box
            ' has no existing file, so that logo column is written as empty text.
            Dim strPic1, strPic2 As String
            strPic1 = "" : strPic2 = ""

            Dim PIC_1, PIC_2 As String

            If DirectoryExists(IMG_PATH) = True Then
                PIC_1 = NullOK(P_PIC_1.ImageLocation)
                PIC_2 = NullOK(P_PIC_2.ImageLocation)

                If FileExists(PIC_1) = True Then
                    ' Each copy is named from the database name and slot number, keeping the
                    ' source extension: database abc with C:\x\logo.png gives IMG_PATH\abc_1.png,
                    ' overwriting any earlier logo for that slot.
                    strPic1 = IMG_PATH & "\" & Custom_Database & "_1" & Path.GetExtension(PIC_1)
                    My.Computer.FileSystem.CopyFile(PIC_1, strPic1, True)
                End If
                If FileExists(PIC_2) = True Then
                    strPic2 = IMG_PATH & "\" & Custom_Database & "_2" & Path.GetExtension(PIC_2)
                    My.Computer.FileSystem.CopyFile(PIC_2, strPic2, True)
                End If
            End If

            ' The table is treated as holding one company row: insert it when the table is empty,
            ' otherwise call UpdateTable with Nothing as its second argument.
            If GetTable("dorvolio_mt_com", "var_id").Rows.Count = 0 Then
                InsertTable("dorvolio_mt_com", _
                            "var_id", Custom_Database, _
                            "var_name1", T_NAME_1.Text.Trim, _
                            "var_name2", T_NAME_2.Text.Trim, _
                            "var_addr1", T_ADDR_1.Text.Trim, _
                            "var_addr2", T_ADDR_2.Text.Trim, _
                            "var_tel1", T_TEL.Text.Trim, _
                            "var_tel2", "", _
                            "var_fax", T_FAX.Text.Trim, _
                            "var_email", T_EMAIL.Text.Trim, _
                            "var_website", T_WEB.Text.Trim, _
                            "var_repheader", T_HEAD.Text.Trim, _
                            "var_taxid", T_TAX.Text.Trim, _
                            "var_logo1", strPic1, _
                            "var_logo2", strPic2, _
                            "var_desc", T_DESC_IN.Text.TrimEnd, _
                            "var_quo_footer", T_DESC_QUO.Text.TrimEnd _
                            )
            Else
                UpdateTable("dorvolio_mt_com", Nothing, _
                            "var_name1", T_NAME_1.Text.Trim, _
                            "var_name2", T_NAME_2.Text.Trim, _
                            "var_addr1", T_ADDR_1.Text.Trim, _
                            "var_addr2", T_ADDR_2.Text.Trim, _
                            "var_tel1", T_TEL.Text.Trim, _
                            "var_tel2", "", _
                            "var_fax", T_FAX.Text.Trim, _
                            "var_email", T_EMAIL.Text.Trim, _
                            "var_website", T_WEB.Text.Trim, _
                            "var_repheader", T_HEAD.Text.Trim, _
                            "var_taxid", T_TAX.Text.Trim, _
                            "var_logo1", strPic1, _
                            "var_logo2", strPic2, _
                            "var_desc", T_DESC_IN.Text.TrimEnd, _
                            "var_quo_footer", T_DESC_QUO.Text.TrimEnd _
                            )
            End If

            Loading_Message(MSG_TYPE.Information, MSG_KEY.Save)

            ' Cleared only on this path, so a failed save leaves Edited set and the close prompt
            ' still appears.
            Edited = False

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Custom, MSG_KEY.Custom, ex.Message)
        End Try
    End Sub

    Sub M_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_ATTACH.Click, M_CLOSE.Click, M_SAVE.Click
        If sender Is M_SAVE Then
            MyInsertDetail()
            ' Runs after every Save click, even when MyInsertDetail exited early or caught an
            ' error.
            F.LOAD_COMPANY_LOGO()
        ElseIf sender Is M_ATTACH Then
            Dim FILES As New MT_UPLOAD
            With FILES
                ' The upload dialog gets the same MT_COM and database-name pair that forms the
                ' attachment folder key.
                .Param.Add("MT_COM")
                .Param.Add(Custom_Database)
                .ShowDialog()
                MyAttachFile("MT_COM\" & NullOK(Custom_Database), "", M_ATTACH)
                .Dispose()
            End With
        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region "Load Image from Computer"

    Sub MyAttachCTMS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMS_ATTACH.Click
        ' IMG_PATH must exist before a picture can be chosen, even though the chosen file is
        ' copied into the local MT_COM cache folder and not into IMG_PATH.
        Dim IMG_PATH As String = SysConfig("IMG_PATH")

        If DirectoryExists(IMG_PATH) = True Then
            Dim OFD As New OpenFileDialog
            OFD.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If OFD.ShowDialog = DialogResult.OK Then
                Dim IMG As String = Application.StartupPath & "\File\IMG\MT_COM"
                If DirectoryExists(IMG) = False Then System.IO.Directory.CreateDirectory(IMG)
                IMG &= "\" & Path.GetFileName(OFD.FileName)
                ' When the chosen file already sits at the cache path, the copy is skipped so a
                ' file is not copied onto itself.
                If OFD.FileName <> IMG Then My.Computer.FileSystem.CopyFile(OFD.FileName, IMG, True)
                ' One context menu serves both picture boxes; SourceControl is the box the menu
                ' was opened on.
                Dim PIC As PictureBox = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
                PIC.ImageLocation = IMG
                Edited = True
            End If
        Else
            MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg)
        End If
    End Sub

    Sub MyAttachPic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P_PIC_1.Click, P_PIC_2.Click, CTMS_OPEN.Click
        Try
            Dim PIC As PictureBox = Nothing
            If sender Is CTMS_OPEN Then
                PIC = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
            Else
                PIC = TryCast(sender, PictureBox)
            End If
            ' Clicking a picture opens its file through Process.Start; if the file no longer
            ' exists, the box is cleared instead. Errors, including a null PIC, are ignored.
            If FileExists(PIC.ImageLocation) = True Then
                Process.Start(PIC.ImageLocation, False)
            Else
                PIC.ImageLocation = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    Sub MyRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMS_REMOVE.Click
        Dim PIC As PictureBox = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
        ' Clearing ImageLocation makes the next save write an empty path for that logo.
        PIC.ImageLocation = Nothing
        Edited = True
    End Sub

#End Region


#Region " Change "
    Sub T_NAME_1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_ADDR_1.TextChanged, T_ADDR_2.TextChanged, _
                                                                                    T_EMAIL.TextChanged, T_FAX.TextChanged, T_HEAD.TextChanged, _
                                                                                     T_NAME_1.TextChanged, T_NAME_2.TextChanged, T_TAX.TextChanged, _
                                                                                    T_TEL.TextChanged, T_WEB.TextChanged, T_DESC_IN.TextChanged, T_DESC_QUO.TextChanged
        ' The Focused test keeps the values filled in by MyLoadDetail from counting as edits,
        ' since only typing in a focused box sets the flag.
        If sender.Focused = True Then Edited = True
    End Sub

    Sub CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Header cells report -1 for the row or column, so only real cell changes count as edits.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Edited = True
        End If
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes
                    ' Yes saves through the same path as the Save menu; closing goes on only if the save cleared Edited.
                    M_SAVE.PerformClick()
                    If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    ' Cancel keeps the form open; No falls through and lets it close without
                    ' saving.
                    e.Cancel = True
            End Select
        End If

    End Sub

#End Region

    Sub MT_COM_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
    End Sub
End Class
