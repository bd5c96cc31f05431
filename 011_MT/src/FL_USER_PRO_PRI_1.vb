' Edits a printing-template record (name, description, inactive flag) and its per-module
' permission rows through a grid of modules. Action picks the save mode, and T_NAME.Tag holds the
' template id. Form_Load passes that id to a stored procedure and fills DGV1 with the returned
' rows. Clicking a module's button opens FL_USER_PRO_PRI_2, and its checked rows replace that
' module's rows in dorvolio_user_pro_pri through Da(0) and Ds.Tables(0). SAVE_Click checks the
' name, then inserts, updates or duplicates the dorvolio_sys_pro_pri row depending on Action.
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Public Class FL_USER_PRO_PRI_1
#Region "Constructor"

    ''' <summary>
    ''' Chosen through the Action property, and SAVE_Click branches on it. ADD inserts a new
    ''' template, EDIT updates the one whose id is in T_NAME.Tag, and DUP inserts a copy and has a
    ''' procedure copy the source template's permissions.
    ''' </summary>
    Public Enum Mode
        ADD
        EDIT
        DUP
    End Enum

    ''' <summary>
    ''' Built in the constructor for dorvolio_user_pro_pri. Only Da(0) is used, together with
    ''' Ds.Tables(0), to write the permission rows collected from FL_USER_PRO_PRI_2.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' When True, closing the form asks whether to save. SAVE_Click sets it back to False only
    ''' after a save completes without an exception.
    ''' </summary>
    Dim Edited As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' BTN_GRID is declared WithEvents, so assigning the grid's att_Button here is what
        ' connects its clicks to MyButton_Click.
        BTN_GRID = DGV1.att_Button

        ' Add any initialization after the InitializeComponent() call.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_user_pro_pri"}, "FL_USER_PRO_PRI", New String() {}, Ds)

    End Sub
#End Region

#Region "Permission"
    Public Sub Load_Permission(ByVal P1 As String)
        ' The procedure receives the template id, and each returned row is added as is, so the
        ' result's column order must match DGV1's columns.
        Dim PermDs As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI", "P1", P1)
        PermDs.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV1.Rows.Add(r.ItemArray))
        DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)
    End Sub
#End Region

#Region "Form"
    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MyIcon(Me)
            ' T_NAME.Tag carries the template id used by every save and permission write in this
            ' form.
            Load_Permission(Me.T_NAME.Tag)
            DGV1.ShowButtonIndex = {2}
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Unknown, ex.Message)
        End Try
    End Sub

    Public Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, AppMsg)
                ' MsgBox returns 6 for Yes, 7 for No and 2 for Cancel. On Yes the save runs first.
                ' If Edited is still True afterwards, because a check stopped the save or it
                ' threw, the close is cancelled so the edits stay open.
                Case 6 : M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case 7 : Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Case 2 : Me.DialogResult = Windows.Forms.DialogResult.None
            End Select
        End If
    End Sub

    Public Enum CTRL_KEYPRESS
        T_TEMPLATE
    End Enum

    Dim CTRL As CTRL_KEYPRESS

#End Region

#Region "ToolStrip"

    Public Sub SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            Try
                ' Setting DialogResult to None keeps the dialog open after a failed check, and
                ' every early exit below does the same.
                If Me.T_NAME.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a template name.", MsgBoxStyle.Exclamation, AppMsg)
                    Me.T_NAME.Focus()
                    DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                Select Case Action
                    Case FL_USER_PRO_PRI_1.Mode.ADD
                        If Exist("dorvolio_sys_pro_pri", "var_name", {"var_name", "=", Me.T_NAME.Text.Trim()}, {"template name", Me.T_NAME.Text.Trim}, True) Then
                            Me.T_NAME.Focus()
                            DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If

                        ' The new id is the current maximum plus one. COALESCE turns the NULL
                        ' maximum of an empty table into 0, so the first template gets 1, and with
                        ' a maximum of 7 the new one gets 8.
                        Me.T_NAME.Tag = GetTable("dorvolio_sys_pro_pri", "COALESCE(MAX(int_id), 0)", Nothing, Nothing, Nothing, Nothing).Rows(0)(0) + 1
                        InsertTable("dorvolio_sys_pro_pri", _
                                    "int_id", Me.T_NAME.Tag, _
                                    "var_name", Me.T_NAME.Text.Trim, _
                                    "var_desc", Me.T_DESC.Text.Trim, _
                                    "tin_inactive", IIf(K_INA.Checked, 1, 0))

                        MyLog(ModuleType.Admin_Printing_Template, ActionType.Add, Me.T_NAME.Text.Trim())
                        Loading_Message(MSG_TYPE.Information, MSG_KEY.Save, "template", Me.T_NAME.Text.Trim())

                    Case FL_USER_PRO_PRI_1.Mode.EDIT
                        ' The id filter excludes the template being edited, so saving it under its
                        ' unchanged name is not reported as a duplicate.
                        Dim Table As DataTable = GetTable("dorvolio_sys_pro_pri", "var_name", Nothing, {"var_name", "=", Me.T_NAME.Text.Trim(), "AND", "int_id", "<>", Me.T_NAME.Tag}, Nothing, Nothing)
                        Dim TmpName As String = "" : If Table.Rows.Count > 0 Then TmpName = NullOK(Table(0)(0))

                        If TmpName <> "" Then
                            MsgBox("The template name: '" & Me.T_NAME.Text.Trim() & "' is already existed.", MsgBoxStyle.Exclamation, AppMsg)
                            Me.T_NAME.Focus()
                            DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If

                        UpdateTable("dorvolio_sys_pro_pri", _
                                    {"int_id", "=", Me.T_NAME.Tag}, _
                                    "var_name", Me.T_NAME.Text.Trim, _
                                    "var_desc", Me.T_DESC.Text.Trim, _
                                    "tin_inactive", IIf(K_INA.Checked, 1, 0))

                        MyLog(ModuleType.Admin_Printing_Template, ActionType.Edit, Me.T_NAME.Text.Trim())
                        Loading_Message(MSG_TYPE.Information, MSG_KEY.Edit, "template", Me.T_NAME.Text.Trim())

                    Case FL_USER_PRO_PRI_1.Mode.DUP
                        If Exist("dorvolio_sys_pro_pri", "var_name", {"var_name", "=", Me.T_NAME.Text.Trim()}, {"template name", Me.T_NAME.Text.Trim}, True) Then
                            Me.T_NAME.Focus()
                            DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If

                        ' The source template's id is kept before Tag is overwritten with the new
                        ' id. The procedure gets the source as P1 and the new id as P2, and it
                        ' runs only after the new header row exists.
                        Dim ProID As Object = Me.T_NAME.Tag
                        Me.T_NAME.Tag = GetTable("dorvolio_sys_pro_pri", "COALESCE(MAX(int_id), 0)", Nothing, Nothing, Nothing, Nothing).Rows(0)(0) + 1
                        InsertTable("dorvolio_sys_pro_pri", _
                                    "int_id", Me.T_NAME.Tag, _
                                    "var_name", Me.T_NAME.Text.Trim, _
                                    "var_desc", Me.T_DESC.Text.Trim, _
                                    "tin_inactive", IIf(K_INA.Checked, 1, 0))
                        ExecuteProcedue("DORVOLIO_PRO_EXE_DUP_PRO_PRI", "P1", ProID, "P2", Me.T_NAME.Tag)
                        MyLog(ModuleType.Admin_Printing_Template, ActionType.Add, Me.T_NAME.Text.Trim())
                        Loading_Message(MSG_TYPE.Information, MSG_KEY.Save, "template", Me.T_NAME.Text.Trim())
                End Select

                ' In ADD mode, rows in dorvolio_user_pro_pri stored under int_id 0 are moved to the id
                ' just assigned to the new template.
                If Action = Mode.ADD Then UpdateTable("dorvolio_user_pro_pri", {"int_id", "=", 0}, "int_id", Me.T_NAME.Tag)

                ' Clearing Edited before returning OK stops Form_FormClosing from asking again.
                Edited = False
                DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.Unknown, ex.Message)
            End Try
        Else
            ' M_CLOSE shares this handler and cancels without saving, though Form_FormClosing
            ' still prompts if Edited is set.
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End If
    End Sub

#End Region

#Region "Form Buttons"

    ''' <summary>
    ''' Reading DGV1.CurrentCell needs a selected cell. When there is none, the resulting exception
    ''' is caught and shown.
    ''' </summary>
    Public Sub MyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim R As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex) '<-- Current Row 
            Dim Frm As New FL_USER_PRO_PRI_2()
            Frm.ModuleID = NullOK(R.Cells(0).Value)
            Frm.ModuleName = NullOK(R.Cells(1).Value)
            Frm.RoleID = ToDouble(Me.T_NAME.Tag)

            If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Frm.DGV1.EndEdit()
                ' Rows.Clear removes rows rather than marking them deleted, so the later Update
                ' only inserts the rows added here. Only picker rows whose first cell is checked
                ' are taken. Each one adds the role id, the picker row's fifth cell, the module
                ' id, the K_CHANGE flag as 1 or 0 and the third cell as a boolean.
                Ds.Tables(0).Rows.Clear()
                Frm.DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r1) ToBoolean(r1.Cells(0).Value)).ToList _
                    .ForEach(Sub(r1) _
                                 Ds.Tables(0).Rows.Add(Frm.RoleID, ToDouble(r1.Cells(4).Value), Frm.ModuleID, _
                                                       IIf(Frm.K_CHANGE.Checked, 1, 0), ToBoolean(r1.Cells(2).Value)))

                ' The stored rows for this template and module are deleted first, so the insert
                ' below replaces them instead of adding to them. A module left with no checked
                ' rows ends up with none.
                DeleteTable("dorvolio_user_pro_pri", "int_id", "=", Me.T_NAME.Tag, "AND", "var_modid", "=", Frm.ModuleID)
                ' The command builder attaches to Da(0) and supplies the insert command that
                ' Update needs.
                Dim CmdBuilder As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Loading_Message(MSG_TYPE.Information, MSG_KEY.Save)
            End If
            Frm.Dispose() : Frm = Nothing : DGV1.EndEdit() : DGV1.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Unknown, ex.Message)
        End Try
    End Sub

#End Region

#Region "Retrieves"

    Public Sub ColumnButton_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellContentClick
        ' Only the button column 3 opens the dialog, and header clicks carry RowIndex -1. The save
        ' steps mirror MyButton_Click.
        If e.RowIndex >= 0 And e.ColumnIndex = 3 Then
            Try
                Dim R As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex) '<-- Current Row 
                Dim Frm As New FL_USER_PRO_PRI_2()
                Frm.ModuleID = NullOK(R.Cells(0).Value)
                Frm.ModuleName = NullOK(R.Cells(1).Value)
                Frm.RoleID = ToDouble(Me.T_NAME.Tag)

                ' Saving happens only on OK. The summary written to the third cell below is
                ' rebuilt from the dialog's checked rows in every case: with checked names A and B
                ' it reads "A , B", and with none it is empty.
                If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Frm.DGV1.EndEdit()
                    Ds.Tables(0).Rows.Clear()
                    Frm.DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r1) ToBoolean(r1.Cells(0).Value)).ToList _
                        .ForEach(Sub(r1) _
                                     Ds.Tables(0).Rows.Add(Frm.RoleID, ToDouble(r1.Cells(4).Value), Frm.ModuleID, _
                                                           IIf(Frm.K_CHANGE.Checked, 1, 0), ToBoolean(r1.Cells(2).Value)))

                    DeleteTable("dorvolio_user_pro_pri", "int_id", "=", Me.T_NAME.Tag, "AND", "var_modid", "=", Frm.ModuleID)
                    Dim CmdBuilder As New MySqlCommandBuilder(Da(0))
                    Da(0).Update(Ds.Tables(0))
                    Loading_Message(MSG_TYPE.Information, MSG_KEY.Save)
                End If

                'Show the user modules on a grid
                R.Cells(2).Value = String.Join(" , ", _
                                Frm.DGV1.Rows.Cast(Of DataGridViewRow). _
                                                        Where(Function(r1) ToBoolean(r1.Cells(0).Value)). _
                                                        Select(Function(r1) NullOK(r1.Cells(1).Value)))

                Frm.Dispose() : Frm = Nothing : DGV1.EndEdit() : DGV1.Select()
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.Unknown, ex.Message)
            End Try
        End If
    End Sub


#End Region

#Region "KeyPress"

    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Index -1 marks a header row or column, so header clicks are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : DoubleClick_KeyPress(sender)
            Case Keys.Escape
        End Select
    End Sub

    ''' <summary>
    ''' T_TEMPLATE is the only case and does nothing, so closing just returns focus to DGV1.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_TEMPLATE
        End Select
        DGV1.Focus()
        DGV1.Select()
    End Sub


    ''' <summary>
    ''' Looks up a child control named SHOW as the picker form and copies the first selected row's
    ''' first two cells into the C8 and C3 cells of DGV1's current row. It then closes the picker.
    ''' CTRL starts as T_TEMPLATE, the enum's only member, because an unassigned enum field holds
    ''' its first value.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim Frm As Form = TryCast(Me.Controls("SHOW"), Form) : Dim tmpGrid As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If tmpGrid.SelectedRows.Count > 0 Then : Dim tmpRow As DataGridViewRow = tmpGrid.SelectedRows(0)
            Dim CurCtrl As CTRL_KEYPRESS = CTRL
            Select Case CurCtrl
                Case CTRL_KEYPRESS.T_TEMPLATE
                    Dim R As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                    R.Cells("C8").Value = tmpRow.Cells(0).Value
                    R.Cells("C3").Value = tmpRow.Cells(1).Value
                    Frm.Close()
            End Select
        End If
    End Sub
#End Region

#Region "Methods"

    Public Property Action As Mode
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Pressing Delete in column 2 clears that row's third and eighth cells, and the key does
    ''' nothing in other columns.
    ''' </summary>
    Public Sub DGV4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV1.KeyDown
        If e.KeyCode = Keys.Delete Then
            If Not IsNothing(DGV1.CurrentCell) Then
                If DGV1.CurrentCell.ColumnIndex = 2 Then
                    Dim R As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                    R.Cells(2).Value = Nothing : R.Cells(7).Value = Nothing
                End If
            End If
        End If
    End Sub
#End Region

End Class
