' Handles events on the MT_ITE form: numeric input and formatting for the order quantity and price
' boxes, and attaching, opening and removing a picture through a context menu. Attaching copies
' the chosen image into a working folder under the application's startup path, points the picture
' box at that copy and sets UploadFile. Removing deletes that folder and clears UploadFile, so the
' attach and remove handlers share both the folder and the flag.
Imports System.IO
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

#Region "DGV"

    Public Sub CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellContentClick
        DGV1.Rows.Cast(Of System.Windows.Forms.DataGridViewRow).Where(Function(r) r.Index = e.RowIndex).ToList.ForEach(
            Sub(r)
            End Sub)
    End Sub

#End Region

#Region "control"

    Public Sub MyKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ORDER_QTY.KeyPress, T_ORDER_PT.KeyPress
        DoubleInput(e, sender)
    End Sub

    Public Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T_ORDER_QTY.MouseDown, T_ORDER_PT.MouseDown
        Dim _cus As TextBox = TryCast(sender, TextBox)
        ' A zero value is cleared so the user types a new number; otherwise the text is
        ' reformatted and fully selected so typing replaces it.
        If ToDouble(_cus.Text, 2) = 0 Then
            _cus.Clear()
        Else
            _cus.Text = ToDFNum(_cus.Text)
            _cus.SelectAll()
        End If
    End Sub

    Public Sub MyLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T_ORDER_QTY.Leave, T_ORDER_PT.Leave
        Dim _cus As TextBox = TryCast(sender, TextBox)
        If sender Is T_ORDER_PT Or sender Is T_ORDER_QTY Then
            _cus.Text = ToDoubleFormat(_cus.Text, P_DEC_QTY)
        End If
    End Sub

#End Region

#Region "attachfile"

    Public Sub MyAttachCTMS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMS_ATTACH.Click

        ' Reads the first row and column of the IMG_PATH setting; this directory must exist before
        ' a file can be picked, although the copy below goes to the local folder.
        Dim _pathdefault As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)

        If DirectoryExists(_pathdefault) = False Then
            MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg)
        Else
            'Select File
            Dim OFD = New OpenFileDialog() With {.Filter = "(Image Files)|*.jpg;*.jpeg;*.jpe;*.png;*.bmp;*.gif;*.ico|JPEG |*.jpg;*.jpeg;*.jpe|PNG |*.png|BMP |*.bmp|GIF |*.gif|ICO |*.ico"}
            If OFD.ShowDialog <> DialogResult.OK Then
                Exit Sub
            End If

            Dim _path As String = Application.StartupPath & "\File\IMG\MT_ITE"

            ' Emptying the folder keeps at most one attached image, but it is skipped when the
            ' picked file already lies inside the folder, so its source is not deleted.
            If DirectoryExists(_path) AndAlso Path.GetDirectoryName(OFD.FileName) <> _path Then
                My.Computer.FileSystem.DeleteDirectory(_path, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If

            My.Computer.FileSystem.CreateDirectory(_path)

            If Path.GetDirectoryName(OFD.FileName) <> _path Then
                ' The copy is always named 1 plus the source extension, for example photo.png
                ' becomes MT_ITE\1.png, overwriting any earlier copy.
                _path += "\1" & Path.GetExtension(OFD.FileName)
                My.Computer.FileSystem.CopyFile(OFD.FileName, _path, True)
            Else
                _path += "\1" & Path.GetExtension(OFD.FileName)
            End If


            ' Finds the picture box through the context menu's SourceControl, so the menu works
            ' for whichever picture box opened it.
            Dim CTR = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
            CTR.ImageLocation = _path

            UploadFile = True
        End If
    End Sub

    Public Sub MyAttachPic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P_PIC.Click, CTMS_OPEN.Click
        Try
            ' Opens the image with its associated program; a missing file just clears the
            ' reference, and errors from starting the program are ignored.
            If FileExists(P_PIC.ImageLocation) Then
                System.Diagnostics.Process.Start(P_PIC.ImageLocation, False)
            Else
                P_PIC.ImageLocation = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub MyRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMS_REMOVE.Click
        Dim CTR = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)

        Dim _path As String = Application.StartupPath & "\File\IMG\MT_ITE"
        If DirectoryExists(_path) Then
            ' Deletes the local copy made by MyAttachCTMS_Click before the picture box and
            ' UploadFile are reset.
            My.Computer.FileSystem.DeleteDirectory(_path, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If

        CTR.ImageLocation = Nothing

        UploadFile = False
    End Sub

#End Region

End Class
