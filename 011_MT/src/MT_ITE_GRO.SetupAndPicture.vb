' Sets up a record form whose constructor builds a two-table data adapter, fills the type and
' prefix combo boxes, creates one control set per additional-cost row, and then sets the table,
' column list and control array used for loading records. The prefix list is filled once at
' startup and queried again each time the combo is clicked. The picture handlers keep at most one
' image in a folder under the application path, point the context menu's picture box at it, and
' set UploadFile to True on attach and False on removal.
Imports CustomClass

Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    Public WithEvents B_N As System.Windows.Forms.Button
    Public WithEvents C_PREFIX As System.Windows.Forms.ComboBox

    Dim IsEnter As Boolean = False
    ''' <summary>
    ''' Text box that is not placed on the form; it sits eighth in Ctr, so it receives the var_img
    ''' column like any visible field.
    ''' </summary>
    Private WithEvents T_PIC As New TextBox
    Public Sub New()
        InitializeComponent()
        ' Tables and conditions pair by position: the first table is matched on var_id, and the
        ' second on type, group and subgroup.
        Da = MySqlDataAdapter({"dorvolio_mt_ite_gro", "dorvolio_mt_acc_set"}, "MT_ITE_GRO", {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid"}, Ds)
        LoadSysType("MT_VEN", {C_TYPE}, {"IC_TYPE"})
        Prefix()
        Dim Tb As DataTable
        Tb = GetTable("dorvolio_sys_add_cost T1", "T1.var_id, COALESCE(T1.var_name, '')", "T1.int_line")
        ' Each var_id in dorvolio_sys_add_cost must match controls named T_, L_ and B_ plus that id;
        ' the K_ checkbox is optional, which HasCheckBox reports.
        Tb.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf SetupAddCostControl)
        TableName = "dorvolio_mt_ite_gro T1"
        OrderBy = "T1.var_id"
        ' There are ten columns, each wrapped in COALESCE so no nulls reach the controls. Their
        ' order must match Ctr one to one; for example, the eighth column, var_img, fills T_PIC.
        Field = "COALESCE(T1.var_id,''),COALESCE(T1.var_name,''),COALESCE(T1.var_type,''),COALESCE(T1.int_sort,0)," &
            "COALESCE(T1.var_desc,''),COALESCE(T1.tin_inactive,0),COALESCE(T1.tin_pos,0),COALESCE(T1.var_img,0)," &
            " COALESCE(T1.var_prefix, '')," &
            "COALESCE(T1.tin_addon,0)"
        Ctr = {T_ID, T_NAME, C_TYPE, T_SORT, T_DESC, K_INA, K_POS, T_PIC, C_PREFIX, K_ADD_ON}
        Cond = Nothing
    End Sub
    Private Sub SetupAddCostControl(ByVal Ro As DataRow)
        ' T_ and L_ are marked required, while K_ and B_ are not. HasCheckBox is True only when GB
        ' holds a K_ control for this id.
        SetupControl(
                        Ctr:=New Object() {GB.Controls("T_" & Ro(0)), GB.Controls("L_" & Ro(0)), GB.Controls("K_" & Ro(0)), GB.Controls("B_" & Ro(0))},
        {Nothing, GrupText(Ro)},
        IsRequired:={True, True, False, False},
        HasCheckBox:=Not IsNothing(GB.Controls("K_" & Ro(0))))
    End Sub
    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C_PREFIX.MouseDown
        ' Queries the list again on every mouse press so that prefixes added elsewhere show up
        ' without reopening the form.
        Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
    Public Overloads Sub Prefix()
        Dim Tb As DataTable
        Tb = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' Keeps only rows whose fourth column is "MT-ITE". If no row matches, CopyToDataTable
        ' throws.
        C_PREFIX.DataSource = Tb.Rows.Cast(Of DataRow).Where(Function(Row) Row(3) = "MT-ITE").CopyToDataTable
        C_PREFIX.DisplayMember = ("Format")
        C_PREFIX.ValueMember = ("Module Id")
        ' The default prefix is looked up per user through UID.
        C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", {"P1", UID, "P2", "MT-ITE"})
    End Sub
    Public Overloads Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim Tb As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' The typed text is saved first because rebinding DataSource replaces the current
        ' selection. It is put back and selected afterwards.
        Dim str As String = Cmb.Text.Trim
        Cmb.DataSource = Tb.Rows.Cast(Of DataRow).Where(Function(Row) Row(3) = "MT-ITE").CopyToDataTable()
        Cmb.DisplayMember = ("Format")
        Cmb.ValueMember = ("Module Id")
        Cmb.Text = str
        Cmb.SelectAll()
    End Sub
    Public Sub MyAttachCTMS_Click(ByVal sender As Object, e As System.EventArgs) Handles CTMS_ATTACH.Click
        ' Throws if dorvolio_sys_config has no IMG_PATH row; this path only gates the attach, while the
        ' copy goes under the application folder.
        Dim Path As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", , {"var_id", "=", "IMG_PATH"})(0)(0)

        If DirectoryExists(Path) Then
            With New OpenFileDialog
                .Filter = "(Image Files)|*.jpg;*.jpeg;*.jpe;*.png;*.bmp;*.gif;*.ico|" &
                    "JPEG |*.jpg;*.jpeg;*.jpe|PNG |*.png|BMP |*.bmp|GIF |*.gif|ICO |*.ico"
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Path = Application.StartupPath & "\File\IMG\MT_ITE_GRO"
                    ' The folder is emptied before every attach from outside it, so it only ever holds the latest
                    ' picture, always named "1" plus the source extension.
                    If DirectoryExists(Path) AndAlso IO.Path.GetDirectoryName(.FileName) <> Path Then My.Computer.FileSystem.DeleteDirectory(Path, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    My.Computer.FileSystem.CreateDirectory(Path)
                    ' If the chosen file already lies in the target folder, nothing is copied, but
                    ' the path is still built as "1" plus that file's extension.
                    If IO.Path.GetDirectoryName(.FileName) <> Path Then
                        Path = Path & "\1" & IO.Path.GetExtension(.FileName)
                        My.Computer.FileSystem.CopyFile(.FileName, Path, True)
                    Else
                        Path = Path & "\1" & IO.Path.GetExtension(.FileName)
                    End If

                    ' The picture box is the control that opened the context menu, not a fixed
                    ' field.
                    Dim pB As PictureBox = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
                    pB.ImageLocation = Path
                    UploadFile = True
                End If
            End With
        Else
            MsgBox("Directory not found.", MsgBoxStyle.Exclamation, AppMsg)
        End If
    End Sub
    Public Sub MyAttachPic_Click(ByVal sender As Object, e As System.EventArgs) Handles CTMS_OPEN.Click, P_PIC.Click
        Try
            If FileExists(P_PIC.ImageLocation) Then
                ' Opens the file with the shell's default program; any exception from the call is
                ' ignored.
                System.Diagnostics.Process.Start(P_PIC.ImageLocation, CStr(False))
            Else
                ' If the file no longer exists, the stale location is cleared.
                P_PIC.ImageLocation = Nothing
            End If
        Catch ex As System.Exception
        End Try
    End Sub
    Public Sub MyRemove_Click(ByVal sender As Object, e As System.EventArgs) Handles CTMS_REMOVE.Click
        Dim pB As PictureBox = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, PictureBox)
        Dim Path As String = Application.StartupPath & "\File\IMG\MT_ITE_GRO"
        ' Removing deletes the whole folder, so the copied file is gone as well as the on-screen
        ' image.
        If DirectoryExists(Path) Then My.Computer.FileSystem.DeleteDirectory(Path, FileIO.DeleteDirectoryOption.DeleteAllContents)
        pB.ImageLocation = Nothing
        UploadFile = False
    End Sub
End Class
