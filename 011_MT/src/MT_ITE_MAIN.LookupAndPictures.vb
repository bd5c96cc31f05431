' Handles the item form's lookup pop-up and its product picture panel. Enter on a lookup grid is
' routed to DoubleClick_KeyPress. That method copies the chosen row into the field that CTRL
' points at and closes the pop-up held in Me.Controls as SHOW. Temp_Form_Closing moves focus back
' to that same target. Images are copied into a staging folder under the startup path, named by
' five-digit sequence numbers, and shown in FLP as picture boxes sharing one menu for marking the
' main thumbnail. Pic_Click builds the Pic_Control selection that the remove buttons and the
' Delete key act on.
Imports CustomClass
Imports CustomClass.CustomModule
Imports System.IO
Partial Public Class MT_ITE_MAIN
    Inherits Form

    ''' <summary>
    ''' Enter in the lookup grid acts like picking the row, and the grid is passed on as the sender
    ''' so DoubleClick_KeyPress can read its selection.
    ''' </summary>
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                Me.DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' When the lookup closes, focus returns to the field named by CTRL; any other value, including
    ''' GRID, focuses and selects DGV1.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case MT_ITE_MAIN.CTRL_KEYPRESS.ID
                T_ID.Focus()
            Case MT_ITE_MAIN.CTRL_KEYPRESS.GRO
                T_GRO.Focus()
            Case MT_ITE_MAIN.CTRL_KEYPRESS.UOM
                T_UOM.Focus()
            Case Else
                DGV1.Focus()
                DGV1.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Copies column 0 of the lookup grid's first selected row into the target chosen by CTRL, then
    ''' closes the pop-up. Nothing happens when no row is selected.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim F As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim R As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case MT_ITE_MAIN.CTRL_KEYPRESS.ID
                    ' An item ID is turned into a record position by INDEX_NUM on sm_ite and
                    ' stored in slot 41 of ARR_INDEX, and B_N is clicked so the form's navigation
                    ' loads that record.
                    ARR_INDEX(41) = INDEX_NUM("sm_ite", R.Cells(0).Value, "")
                    B_N.PerformClick()
                    F.Close()
                Case MT_ITE_MAIN.CTRL_KEYPRESS.GRO
                    T_GRO.Text = R.Cells(0).Value
                    ' A group row also carries its prefix number, which goes through NullOK before
                    ' it is set as the selected value of C_PREFIX.
                    C_PREFIX.SelectedValue = NullOK(R.Cells("Prefix Number").Value)
                Case MT_ITE_MAIN.CTRL_KEYPRESS.UOM
                    T_UOM.Text = R.Cells(0).Value
                Case MT_ITE_MAIN.CTRL_KEYPRESS.GRID
                    ' In grid mode the value goes into the Item ID cell of the DGV1 row holding
                    ' the current cell, which need not be a selected row.
                    Dim DGR As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                    DGR.Cells("Item ID").Value = R.Cells(0).Value
            End Select
            ' Closing the pop-up after every pick means one row choice ends the lookup.
            F.Close()
        End If
    End Sub
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Moves the red Thumbnail label to the right-clicked picture. FLP children picked by
    ''' CheckNullPicture_get_Controls_Count are first passed to ClearControlPictureBox, then a new
    ''' label is added.
    ''' </summary>
    Public Sub Event_MainThumbnail(sender As Object, e As EventArgs)
        FLP.Controls.Cast(Of Control).Where(AddressOf CheckNullPicture_get_Controls_Count).ToList.ForEach(AddressOf ClearControlPictureBox)
        Dim LBL As New Label With {.BackColor = Color.Red, .ForeColor = Color.White, .Text = "Thumbnail", .Size = New Size(65, 16), .TextAlign = ContentAlignment.TopCenter, .Font = New System.Drawing.Font("Segoe UI", 8.25, FontStyle.Bold)}
        ' All pictures share one ContextMenuStrip, so the clicked picture is found through the
        ' menu item's owner strip and its SourceControl.
        Dim PIC As PictureBox = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
        PIC.Controls.Add(LBL)
    End Sub

    ''' <summary>
    ''' Runs only when the IMG_PATH row of dorvolio_sys_config names an existing folder. B_ATTACH
    ''' adds picture files to FLP; CTMS_ATTACH writes one file path into the Attach column of the
    ''' selected DGV1 rows.
    ''' </summary>
    Public Sub Event_ButtonAttachClick(sender As Object, e As EventArgs) Handles B_ATTACH.Click, CTMS_ATTACH.Click
        Dim TBL As DataTable = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)
        ' The first cell of the first row holds the configured folder; COALESCE turns a null
        ' setting into an empty string.
        Dim STR As String = TBL(0)(0)
        If DirectoryExists(STR) Then
            If sender Is B_ATTACH Then
                Dim OFD As New OpenFileDialog
                OFD.Filter = "JPEG files (*.jpg)|*.jpg|PNG files (*.png)|*.png|ICO files (*.ico)|*.ico|GIF files (*.gif)|*.gif|BitMap files (*.bmp)|*.bmp"
                OFD.Multiselect = True

                If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Files are copied into this staging folder, the same one Load_Pic fills and
                    ' the remove buttons delete from.
                    Dim DIR_PATH As String = Application.StartupPath & "\File\IMG\MT_ITE_MAIN"
                    If Not DirectoryExists(DIR_PATH) Then
                        Directory.CreateDirectory(DIR_PATH)
                    End If

                    '**************** Numbering Auto ****************
                    Dim i As Integer = If(FLP.Controls.Count > 0, FLP.Controls(FLP.Controls.Count - 1).Name, 0)
                    '**************** Numbering Auto ****************
                    Dim CMS As New Windows.Forms.ContextMenuStrip()
                    ' One menu is shared by every picture in this batch; its single item sets the
                    ' main thumbnail.
                    CMS.Items.Add("Main Thumbnail", Nothing, AddressOf Event_MainThumbnail)
                    For Each strFile As String In OFD.FileNames
                        Dim PIC As New PictureBox
                        PIC.ContextMenuStrip = CMS
                        ' Numbering continues from the last picture in FLP, whose name is its
                        ' number. If the last picture is 00003 and two files are chosen, i is 3
                        ' and the files get 0+4 and 1+4, padded to 00004 and 00005. The name is
                        ' also the copy's base file name.
                        PIC.Name = CStr(Array.IndexOf(OFD.FileNames, strFile) + (i + 1)).PadLeft(5, "0")
                        PIC.Size = New Size(150, 150)
                        PIC.SizeMode = PictureBoxSizeMode.StretchImage

                        Dim NewPath As String = String.Concat(DIR_PATH, "\", PIC.Name, System.IO.Path.GetExtension(strFile))
                        ' The copy overwrites a staging file of the same name, and the picture
                        ' loads from the copy rather than from the user's original.
                        My.Computer.FileSystem.CopyFile(strFile, NewPath, True)
                        PIC.ImageLocation = NewPath
                        AddHandler PIC.Click, AddressOf Pic_Click
                        AddHandler PIC.DoubleClick, AddressOf Pic_DoubleClick
                        FLP.Controls.Add(PIC)
                        '**************** First Thumbnail Auto ****************
                        If FLP.Controls.Count = 1 Then
                            ' The label is added only when the panel was empty before this batch,
                            ' so an existing thumbnail keeps its mark.
                            Dim LBL As New Label With {.BackColor = Color.Red, .ForeColor = Color.White, .Text = "Thumbnail", .Size = New Size(65, 16), .TextAlign = ContentAlignment.TopCenter, .Font = New System.Drawing.Font("Segoe UI", 8.25, FontStyle.Bold)}
                            PIC.Controls.Add(LBL)
                        End If
                        '**************** First Thumbnail Auto ****************
                    Next
                    ' Remove All becomes available once the dialog returns OK.
                    B_REMOVE_ALL.Enabled = True
                End If
            Else
                With DGV1
                    Dim OFD As New OpenFileDialog
                    OFD.Filter = "JPEG files (*.jpg)|*.jpg|PNG files (*.png)|*.png|ICO files (*.ico)|*.ico|GIF files (*.gif)|*.gif|BitMap files (*.bmp)|*.bmp"
                    If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                        .Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(
                        Sub(s)
                            ' Only the path is stored; the file is not copied, and every selected
                            ' row gets the same path.
                            s.Cells(DGV1.Columns("Attach").Index).Value = OFD.FileName.ToString
                        End Sub)
                    End If
                End With
            End If
        Else
            ' Without the configured folder, no dialog opens and the user is told the image path
            ' is not set.
            MsgBox("The image path has not been configured yet. Please try again...", MsgBoxStyle.Exclamation, AppMsg)
        End If
    End Sub
    ''' <summary>
    ''' Serves the picture remove buttons and the DGV1 context-menu commands, telling them apart by
    ''' comparing sender. Any exception is caught and discarded, so a failing step ends the handler
    ''' silently and skips the remaining steps.
    ''' </summary>
    Public Sub Event_ButtonRemoveClick(sender As Object, e As EventArgs) Handles B_REMOVE_ALL.Click, B_REMOVE.Click, CTMS_REMOVE.Click, CTMS_PRICE.Click, CTMS_ATTRIBUTE.Click, CTMS_TURN_ON.Click, CTMS_TURN_OFF.Click, CTMS_SET.Click, CTMS_SET_NOT.Click, CTMS_RANGE.Click
        Try
            Dim STR As String = Application.StartupPath & "\File\IMG\MT_ITE_MAIN"
            If sender Is B_REMOVE Then
                ' Each selected picture's staging file is deleted before its control is removed
                ' and disposed; the list is then emptied so it holds no disposed controls.
                Pic_Control.ForEach(
                Sub(s As PictureBox)
                    My.Computer.FileSystem.DeleteFile(s.ImageLocation)
                    FLP.Controls.Remove(s)
                    s.Dispose()
                End Sub)
                Pic_Control.Clear()
                If FLP.Controls.Count > 0 Then
                    B_REMOVE_ALL.Enabled = True
                Else
                    B_REMOVE_ALL.Enabled = False
                End If
                ' Clearing the panel surface wipes the selection frames that Pic_Click drew
                ' directly on FLP.
                objGraphics = FLP.CreateGraphics
                objGraphics.Clear(SystemColors.ButtonShadow)
                objGraphics.Dispose()
                B_REMOVE.Enabled = False
            ElseIf sender Is B_REMOVE_ALL Then
                If DirectoryExists(STR) Then
                    ' Remove All deletes every file in the staging folder, not only those shown,
                    ' then drops all panel controls.
                    My.Computer.FileSystem.GetFiles(STR).Cast(Of String).ToList.ForEach(Sub(s) My.Computer.FileSystem.DeleteFile(s))
                End If
                FLP.Controls.Clear()

                Pic_Control.Clear()
                B_REMOVE_ALL.Enabled = False
                objGraphics = FLP.CreateGraphics
                objGraphics.Clear(SystemColors.ButtonShadow)
                objGraphics.Dispose()
                B_REMOVE.Enabled = False
            Else
                If sender Is CTMS_REMOVE Then ' DGV AREA
                    ' These commands act on every selected DGV1 row: Remove clears Attach,
                    ' Attribute clears Attribute, Turn On and Turn Off set Hide to "1" or "0", and
                    ' Set and Set Not set Public to "1" or "0".
                    DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(
                    Sub(s As DataGridViewRow)
                        s.Cells(DGV1.Columns("Attach").Index).Value = ""
                    End Sub)
                ElseIf sender Is CTMS_ATTRIBUTE Then
                    DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(
                    Sub(s As DataGridViewRow)
                        s.Cells(DGV1.Columns("Attribute").Index).Value = ""
                    End Sub)
                ElseIf sender Is CTMS_TURN_ON Then
                    DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(
                    Sub(s As DataGridViewRow)
                        s.Cells(DGV1.Columns("Hide").Index).Value = "1"
                    End Sub)
                ElseIf sender Is CTMS_TURN_OFF Then
                    DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(
                    Sub(s As DataGridViewRow)
                        s.Cells(DGV1.Columns("Hide").Index).Value = "0"
                    End Sub)
                ElseIf sender Is CTMS_SET Then
                    DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(
                    Sub(s As DataGridViewRow)
                        s.Cells(DGV1.Columns("Public").Index).Value = "1"
                    End Sub)
                ElseIf sender Is CTMS_SET_NOT Then
                    DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(
                    Sub(s As DataGridViewRow)
                        s.Cells(DGV1.Columns("Public").Index).Value = "0"
                    End Sub)

                ElseIf sender Is CTMS_PRICE Then
                    ' Only an OK result applies the price dialog to each selected row through
                    ' Apply_Price; the dialog is disposed either way.
                    Dim F As New MT_ITE_MAIN_PRICE
                    If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(Sub(s) Apply_Price(s, F))
                    End If
                    F.Dispose()
                    F = Nothing
                ElseIf sender Is CTMS_RANGE Then
                    Dim F As New MT_ITE_MAIN_RANGE
                    ' The range dialog gets Var_Decimal_Price in its Param list before it is
                    ' shown; on OK, Apply_Range runs for each selected row.
                    F.Param.Add(Var_Decimal_Price)
                    If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).ToList.ForEach(Sub(s) Apply_Range(s, F))
                    End If
                    F.Dispose()
                    F = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A plain click replaces the selection with this picture, while Ctrl or Shift adds to it and
    ''' keeps earlier frames on screen.
    ''' </summary>
    Public Sub Pic_Click(sender As Object, e As EventArgs)
        ' Pic_Control is created on first use, so later clicks and the remove paths find a list.
        If IsNothing(Pic_Control) Then Pic_Control = New List(Of PictureBox)
        Dim PIC As PictureBox = sender
        If My.Computer.Keyboard.CtrlKeyDown Or My.Computer.Keyboard.ShiftKeyDown Then
            objGraphics = FLP.CreateGraphics
            Dim objPen As Pen = New Pen(SystemColors.Highlight, 5)
            ' The 5-pixel frame is drawn on FLP's surface just outside the picture, outside any
            ' Paint handling, so a repaint of FLP can erase it while the selection list remains.
            objGraphics.DrawRectangle(objPen, PIC.Left - 1, PIC.Top - 1, PIC.Width + 1, PIC.Height + 1)
            objPen.Dispose()
        Else
            Pic_Control.Clear()
            objGraphics = FLP.CreateGraphics
            Dim SOP As Pen = New Pen(SystemColors.Highlight, 5)
            ' Clearing with ButtonShadow removes all earlier frames, matching the emptied list.
            objGraphics.Clear(SystemColors.ButtonShadow)
            objGraphics.DrawRectangle(SOP, PIC.Left - 1, PIC.Top - 1, PIC.Width + 1, PIC.Height + 1)
            SOP.Dispose()
        End If
        objGraphics.Dispose()
        B_REMOVE.Enabled = True
        ' A picture is never listed twice; a modifier click on a selected picture leaves it
        ' selected.
        If Not Pic_Control.Contains(PIC) Then
            Pic_Control.Add(PIC)
        End If
    End Sub
    Public Sub Pic_DoubleClick(sender As Object, e As MouseEventArgs)
        If DirectoryExists(Application.StartupPath & "\File\IMG\MT_ITE_MAIN") Then
            Dim PIC As PictureBox = sender
            Directory.GetFiles(Application.StartupPath & "\File\IMG\MT_ITE_MAIN").ToList.ForEach(
            Sub(s)
            End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Delete acts as the Remove button only when at least one picture is selected.
    ''' </summary>
    Public Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Delete And Not IsNothing(Pic_Control) Then
            If Pic_Control.Count > 0 Then
                B_REMOVE.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the panel for an entry from the folder product\EntryNo under the configured path.
    ''' The staging folder and all its contents are deleted first, which discards earlier pictures
    ''' and attachments. Each found image is then copied in under a new sequence name.
    ''' </summary>
    Public Sub Load_Pic(EntryNo As String)
        Dim MainPath As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
        FLP.Controls.Clear()
        If IsNothing(Pic_Control) = False Then Pic_Control.Clear()
        Dim DirectImage As String = Application.StartupPath & "\File\IMG\MT_ITE_MAIN"
        If DirectoryExists(DirectImage) Then My.Computer.FileSystem.DeleteDirectory(DirectImage, FileIO.DeleteDirectoryOption.DeleteAllContents)
        If Directory.Exists(MainPath & "\product\" & EntryNo) Then
            Dim STR As String = ""
            ' The sm_ite_thumb row for this entry with tin_isthumb 1 gives the main thumbnail's
            ' file name; without such a row STR stays empty and no picture is labelled.
            Dim main_pic As DataTable = GetTable("sm_ite_thumb", "COALESCE(var_name, '')", Nothing, New Object() {"var_web_id", "=", EntryNo, "AND", "tin_isthumb", "=", 1}, Nothing, Nothing)
            If main_pic.Rows.Count > 0 Then STR = main_pic(0)(0)
            Directory.CreateDirectory(DirectImage)
            Dim intFileCount As Integer = 1
            Dim CMS As New Windows.Forms.ContextMenuStrip()
            CMS.Items.Add("Main Thumbnail", Nothing, AddressOf Event_MainThumbnail)
            ' Only top-level files matching these image patterns are taken; subfolders are
            ' ignored.
            For Each s As String In My.Computer.FileSystem.GetFiles(MainPath & "\product\" & EntryNo, FileIO.SearchOption.SearchTopLevelOnly,
                                                                        "*.jpg", "*.jpeg", "*.png", "*.bmp", "*.gif", "*.ico")
                ' Files are renamed by position but keep their extension. For example, a.jpg and
                ' b.png found in that order become 00001.jpg and 00002.png, so
                ' Event_ButtonAttachClick can continue from the last name.
                Dim Newpath As String = DirectImage & "\" & CStr(intFileCount).PadLeft(5, "0") & Path.GetExtension(s)
                My.Computer.FileSystem.CopyFile(s, Newpath, True)
                Dim PIC As New PictureBox With {.Name = CStr(intFileCount).PadLeft(5, "0"), .Size = New Size(150, 150),
                                                .ImageLocation = Newpath, .SizeMode = PictureBoxSizeMode.StretchImage,
                                                .ContextMenuStrip = CMS
                                                }
                AddHandler PIC.Click, AddressOf Pic_Click
                AddHandler PIC.DoubleClick, AddressOf Pic_DoubleClick
                FLP.Controls.Add(PIC)
                '**************** Numbering Auto ****************
                '**************** Thumbnail Auto ****************
                If STR = IO.Path.GetFileName(s) Then
                    ' The label goes on the picture whose source file name equals the stored
                    ' thumbnail name; STR is then emptied so no later file matches.
                    Dim LBL As New Label With {.BackColor = Color.Red, .ForeColor = Color.White, .Size = New Size(65, 16), .Text = "Thumbnail", .TextAlign = ContentAlignment.TopCenter, .Font = New System.Drawing.Font("Segoe UI", 8.25, FontStyle.Bold)}
                    PIC.Controls.Add(LBL)
                    STR = ""
                End If
                '**************** Thumbnail Auto ****************
                intFileCount = intFileCount + 1
            Next
        End If
        ' The selection was reset, so the panel surface is cleared and Remove disabled; Remove All
        ' depends on whether any picture was loaded.
        objGraphics = FLP.CreateGraphics
        objGraphics.Clear(SystemColors.ButtonShadow)
        objGraphics.Dispose()
        B_REMOVE.Enabled = False
        If FLP.Controls.Count > 0 Then
            B_REMOVE_ALL.Enabled = True
        Else
            B_REMOVE_ALL.Enabled = False
        End If
        If DirectoryExists(MainPath & "\MT_ITE") Then
            My.Computer.FileSystem.GetFiles(MainPath & "\MT_ITE", FileIO.SearchOption.SearchTopLevelOnly,
                                            "*.jpg", "*.jpeg", "*.png", "*.bmp", "*.gif", "*.ico").ToList().ForEach(
            Sub(s)
            End Sub)
        End If
    End Sub

    ''' <summary>
    ''' On a right-click, DGV1 gets the CTMS menu only when at least one row is selected; otherwise
    ''' its menu is removed and none appears.
    ''' </summary>
    Public Sub Event_DatagridViewMouseDown(sender As Object, e As MouseEventArgs) Handles DGV1.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim hti As DataGridView.HitTestInfo = DGV1.HitTest(e.X, e.Y)
            If IsNothing(DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(s) s.Selected = True).FirstOrDefault) Then
                DGV1.ContextMenuStrip = Nothing
            Else
                DGV1.ContextMenuStrip = CTMS
            End If
        End If
    End Sub
End Class
