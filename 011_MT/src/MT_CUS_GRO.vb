' A Windows Forms screen for maintaining customer group records in dorvolio_mt_cus_gro, each
' optionally linked to a receivable account through a dorvolio_mt_acc_set row of type "AR-GRO".
' The navigation buttons pass the shared TableName, Field, OrderBy, Ctr and Cond to the MOVE_
' helpers to fill the controls, then MyPagination checks that the shown ID exists and loads its
' account link. M_SAVE.Tag holds the mode: an empty Tag makes Save insert, and a non-empty Tag
' makes it update. Lookups either open a modal DIALOG or embed a SHOW form under the text box, and
' the CTRL field records which box started the lookup so the selection handler knows where to
' write.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports IE
Public Class MT_CUS_GRO
    Dim TableName As String
    Dim Field, OrderBy As String
    Dim Cond() As Object
    Dim Ctr() As Control
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet

#Region "Initialization"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyEnable(False)

        TableName = "dorvolio_mt_cus_gro T1"
        OrderBy = "T1.var_id"
        ' The four columns line up one-to-one with the four controls in Ctr, with nulls turned
        ' into '' or 0 by COALESCE, so a change to one list needs a matching change to the other.
        Field = "COALESCE(T1.var_id,''), " &
                "COALESCE(T1.var_name,''), " &
                "COALESCE(T1.var_desc,''), " &
                "COALESCE(T1.tin_inactive, 0)"
        Ctr = {T_ID, T_NAME, T_DESC, K_INA}
        Cond = Nothing
    End Sub
    Sub MyEnable(ByVal B As Boolean)
        EnableCtrl(B, T_ID, T_NAME, T_DESC, T_ACC, B_ACC, K_INA)
        EnableCtrl(B, M_SAVE, M_DELETE, M_ATTACH, M_DUP)
    End Sub
    ''' <summary>
    ''' Returns True to block the save and False to allow it, focusing the offending control where
    ''' it can. The checks run in order: a blank ID, a duplicate ID, a blank name, a duplicate name,
    ''' and then the account. A blank account is accepted.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_ID.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_ID_Input, "customer group code")
            T_ID.Focus()
            Return True
        End If
        ' The duplicate-ID check runs only in insert mode, because in edit mode the ID already
        ' exists as the record itself.
        If M_SAVE.Tag = "" Then
            If Exist("dorvolio_mt_cus_gro", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"customer group code", T_ID.Text.Trim}, True) Then
                T_ID.Focus()
                Return True
            End If
        End If
        If T_NAME.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Name_Input)
            T_NAME.Focus()
            Return True
        End If
        ' The "<>" clause leaves out the current ID so a record never matches its own name. For
        ' example, when G02 is saved as "Retail" while G01 already has that name, the user is
        ' asked, with No as the default button, and only an answer of Yes lets the save continue.
        If Exist("dorvolio_mt_cus_gro", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"customer group name", T_NAME.Text.Trim}, False) Then
            If MsgBox("The customer group name: '" & T_NAME.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, AppMsg) = MsgBoxResult.No Then
                T_NAME.Focus()
                Return True
            End If
        End If
        If T_ACC.Text.Trim <> "" Then
            ' A non-blank account must exist in dorvolio_mt_acc with tin_inactive = 0.
            If InvalidTextBoxDatabase(T_ACC, {"Receivable Account"}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
                Return True
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' Runs after a MOVE_ helper has put an ID into T_ID. If that ID exists, the form switches to
    ''' edit mode and the AR-GRO account is loaded. If it does not exist, the mode and enabled state
    ''' are left as they were.
    ''' </summary>
    Sub MyPagination()
        ' The account boxes are cleared first so a group without an AR-GRO row does not keep
        ' showing the previous group's account.
        ClearCtrl({T_ACC, T_ACC_NAME}, True)
        Dim DtTemp As DataTable = GetTable("dorvolio_mt_cus_gro", "var_id", Nothing, {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
        If DtTemp.Rows.Count > 0 Then
            M_SAVE.Tag = "Save"
            MyEnable(True)
            DtTemp = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id" _
            , "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'",
            Nothing, {"T1.var_type", "=", "AR-GRO", "AND", "T1.var_groupid", "=", T_ID.Text.Trim}, Nothing, Nothing)
            If DtTemp.Rows.Count > 0 Then
                T_ACC.Text = DtTemp(0)(0)
                T_ACC_NAME.Text = DtTemp(0)(1)
            End If
            T_ID.Focus()
        End If
        ' The attachment indicator is refreshed for the current ID whether or not the record was
        ' found.
        MyAttachFile("MT_CUS_GRO\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    ''' <summary>
    ''' Deleting before inserting leaves exactly one AR-GRO row for the group on both insert and
    ''' edit. A blank T_ACC is still inserted, with an empty var_accid.
    ''' </summary>
    Sub MyAccountSet()
        DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "AR-GRO", "AND", "var_groupid", "=", T_ID.Text.Trim})
        InsertTable("dorvolio_mt_acc_set", "var_type", "AR-GRO", "var_groupid", T_ID.Text.Trim, "var_subgroupid", "NA", "var_accid", T_ACC.Text.Trim)
    End Sub
#End Region

#Region "Control"
    Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_P.Click, B_N.Click, B_L.Click, B_F.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.MT_CUS_GRO, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.MT_CUS_GRO, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.MT_CUS_GRO, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.MT_CUS_GRO, Ctr, Cond, 0)
            End If
            ' MyPagination runs after every move so the mode, the enabled controls and the account
            ' always follow the record that was loaded.
            MyPagination()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Information, MSG_KEY.System_Error, ex.Message)
        End Try
    End Sub
    Sub MS_SAVE_Click(sender As Object, e As EventArgs) Handles M_CLOSE.Click, M_ATTACH.Click, M_SAVE.Click, M_NEW.Click, M_DUP.Click, M_DELETE.Click, M_IMPORT.Click, M_EXPORT.Click
        If sender Is M_NEW Then
            ' A True result from MyPermission ends the handler, and every branch follows the same
            ' pattern.
            If MyPermission(FrmRep.None, Permission.Add, UCase(Name)) Then Exit Sub
            MyEnable(True)
            EnableCtrl(False, M_DELETE, M_DUP, M_ATTACH)
            M_SAVE.Tag = ""
            M_ATTACH.Image = Nothing
            ' Resets this form's slot in ARR_INDEX, the same slot the lookups fill from INDEX_NUM
            ' before they press B_N.
            ARR_INDEX(OFFSET.MT_CUS_GRO) = -1
            ClearCtrl({T_ID, T_NAME, T_DESC, T_ACC, T_ACC_NAME, K_INA}, True)
            ' A new group is prefilled with the account from the AR row whose group and subgroup
            ' are both "DEFAULT", if such a row exists.
            Dim DtTemp As DataTable = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id" _
            , "COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'",
            Nothing, {"T1.var_type", "=", "AR", "AND", "T1.var_groupid", "=", "DEFAULT", "AND", "T1.var_subgroupid", "=", "DEFAULT"}, Nothing, Nothing)
            If DtTemp.Rows.Count > 0 Then
                T_ACC.Text = DtTemp(0)(0)
                T_ACC_NAME.Text = DtTemp(0)(1)
            End If
        ElseIf sender Is M_SAVE Then
            Try
                ' The permission checked depends on the mode: Add for an insert and Edit for an
                ' update.
                If M_SAVE.Tag = "" Then
                    If MyPermission(FrmRep.None, Permission.Add, UCase(Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.None, Permission.Edit, UCase(Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                ' The account link is written before the group row itself is inserted or updated.
                MyAccountSet()
                If M_SAVE.Tag = "" Then
                    InsertTable("dorvolio_mt_cus_gro", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked = True, 1, 0))
                    MyLog(ModuleType.MT_CUS_GRO, ActionType.Save, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Successful, MSG_KEY.Data_Save_Successful, "customer group", T_ID.Text.Trim)
                Else
                    UpdateTable("dorvolio_mt_cus_gro", {"var_id", "=", T_ID.Text.Trim}, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "tin_inactive", If(K_INA.Checked = True, 1, 0))
                    MyLog(ModuleType.MT_CUS_GRO, ActionType.Edit, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Successful, MSG_KEY.Data_Edit_Successful, "customer group", T_ID.Text.Trim)
                End If

                ' Setting a non-empty Tag switches the form to edit mode, so pressing Save again
                ' updates the row instead of inserting a duplicate.
                M_SAVE.Tag = "SAVE"
                MyEnable(True)
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Information, MSG_KEY.System_Error, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.None, Permission.Add, UCase(Name)) Then Exit Sub
            ' Duplicate keeps the name, description, account and flag, but returns the form to
            ' insert mode and changes the ID (for example "G01" becomes "G01_Copy"). The ID is
            ' selected so the user can type over it.
            M_SAVE.Tag = ""
            T_ID.Text &= "_Copy"
            T_ID.Focus()
            T_ID.SelectAll()
            EnableCtrl(False, M_DUP, M_DELETE, M_ATTACH)
        ElseIf sender Is M_ATTACH Then
            Dim MT_UPLOAD As New MT_UPLOAD
            With MT_UPLOAD
                .Param.Add("MT_CUS_GRO")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("MT_CUS_GRO\" & T_ID.Text.Trim, "", M_ATTACH)
            End With
        ElseIf sender Is M_DELETE Then
            Try
                If MyPermission(FrmRep.None, Permission.Delete, UCase(Name)) Then Exit Sub
                ' A True result from SysInUsed stops the delete before the confirmation prompt is
                ' shown.
                If SysInUsed("MT_CUS_GRO", T_ID.Text.Trim) Then Exit Sub
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Data_Delete_Confirmation, "customer group", T_ID.Text.Trim) Then
                    DeleteTable("dorvolio_mt_cus_gro", {"var_id", "=", T_ID.Text.Trim})
                    ' The group's AR-GRO account link is removed along with the group row.
                    DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "AR-GRO", "AND", "var_groupid", "=", T_ID.Text.Trim})
                    MyLog(ModuleType.MT_CUS_GRO, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Successful, MSG_KEY.Data_Delete_Successful, "customer group", T_ID.Text.Trim)
                    ' Pressing New clears the form after a delete, and the Add permission is
                    ' checked again at that point.
                    M_NEW.PerformClick()
                End If
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Information, MSG_KEY.System_Error, ex.Message)
            End Try
        ElseIf sender Is M_IMPORT Then
            If MyPermission(FrmRep.None, Permission.Import, UCase(Name)) Then Exit Sub
            Dim ExImport As New SYS_IE(SYS_IE.IMP_EXP.Import, SYS_IE.FORM_NAME.MT_CUS_GRO, "customer group")
            ExImport.Text = "Customer Group"
            ExImport.ShowDialog()
        ElseIf sender Is M_EXPORT Then
            If MyPermission(FrmRep.None, Permission.Export, UCase(Name)) Then Exit Sub
            Dim ExImport As New SYS_IE(SYS_IE.IMP_EXP.Export, SYS_IE.FORM_NAME.MT_CUS_GRO, "customer group")
            ExImport.Text = "Customer Group"
            ExImport.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub MT_CUS_GRO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(Me.MAIN)
    End Sub
    ''' <summary>
    ''' For B_ID, the first cell of the chosen row is the group ID. INDEX_NUM turns it into a
    ''' position stored in ARR_INDEX, and clicking B_N then runs Pagination_Click and MyPagination.
    ''' For B_ACC, the chosen account's ID and name are copied straight into the boxes.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_ACC.Click, B_ID.Click
        Try
            If sender Is B_ID Then
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_GRO"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            ARR_INDEX(OFFSET.MT_CUS_GRO) = INDEX_NUM("dorvolio_mt_cus_gro", .Cells(0).Value, "")
                            B_N.PerformClick()
                        End With
                    End If
                End With
            Else
                With New DIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_ACC.Text = .Cells(0).Value
                            T_ACC_NAME.Text = NullOK(.Cells(1).Value)
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Information, MSG_KEY.System_Error, ex.Message)
        End Try
    End Sub
    Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ACC.KeyPress, T_ID.KeyPress
        Try
            ' Only the Enter key (character 13) opens the inline lookup, and other keys pass
            ' through unchanged.
            If e.KeyChar = Chr(13) Then
                Dim Temp_FORM As New SHOW
                With Temp_FORM
                    ' TopLevel must be False before a Form can be added to Me.Controls as an
                    ' embedded child.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
                    ' T_ID's coordinates are used as they stand, while T_ACC's are relative to
                    ' GB1, so GB1's Left and Top are added. For example, with T_ACC at Left 100
                    ' and Bottom 40 inside GB1 at (10, 200), the list appears at (110, 239) with a
                    ' width of GB1.Right - 110.
                    .Location = New Point(If(sender Is T_ID, 0, GB1.Left) + sender.Left, If(sender Is T_ID, 0, GB1.Top) + sender.Bottom - 1)
                    .Width = GB1.Right - sender.Left - If(sender Is T_ID, 0, GB1.Left)

                    Dim GRID As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler GRID.KeyDown, AddressOf Temp_GridView_KeyDown

                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_GRO"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If
                    Me.Controls.Add(Temp_FORM)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' With no rows the list closes and a warning is shown. With exactly one row it
                    ' is chosen at once. With more rows the list stays open for the user to pick.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.No_Result_Found)
                        Case 1
                            DoubleClick_KeyPress(GRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Information, MSG_KEY.System_Error, ex.Message)
        End Try
    End Sub
    Private WithEvents BTN_GRID As Button
    Private WithEvents TXT_GRID As TextBox
    Enum CTRL_KEYPRESS As Integer
        T_ACC
        T_ID
    End Enum
    ''' <summary>
    ''' Set when a lookup is opened, and read later by the closing and selection handlers, which
    ''' receive no link back to the originating text box.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Row or column index -1 is a header cell, so clicks on headers are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then DoubleClick_KeyPress(sender)
    End Sub
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' When the embedded list closes, focus goes back to the text box that opened it.
    ''' </summary>
    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Focus()
        End Select
    End Sub
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The embedded lookup is found by its control name "SHOW" so it can be closed once a row
        ' has been taken.
        Dim TempForm As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim GRID As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If GRID.SelectedRows.Count > 0 Then
            With GRID.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_ID
                        ' The group ID chosen here is handled the same way as in the B_ID dialog,
                        ' and the list is closed afterwards.
                        ARR_INDEX(OFFSET.MT_CUS_GRO) = INDEX_NUM("dorvolio_mt_cus_gro", .Cells(0).Value, "")
                        B_N.PerformClick()
                        TempForm.Close()
                    Case CTRL_KEYPRESS.T_ACC
                        T_ACC.Text = .Cells(0).Value
                        T_ACC_NAME.Text = NullOK(.Cells(1).Value)
                        TempForm.Close()
                End Select
            End With
        End If
    End Sub
#End Region

End Class
