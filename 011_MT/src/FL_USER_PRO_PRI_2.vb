' Lists the print templates one role has for one module, and lets the user add, edit, copy or
' delete them. Load_Data fills the grid from a stored procedure keyed on ModuleID and RoleID. It
' keeps each template's line number in a hidden column, and the delete and editor paths read that
' number from the selected row. One click handler serves every menu item: Done and Close end the
' form, Delete removes the template from three tables, and New, Edit and Copy open an editor form
' chosen by ModuleID. After a save, the grid reloads and selects the line the editor reports in
' MAX_LINE.
Imports CustomClass.CustomModule
Imports Rep1
''' <summary>
''' ModuleID, ModuleName and RoleID must be set before the form is shown, because Form_Load calls
''' Load_Data at once, and that call, the delete keys and the editor setup all read these
''' properties.
''' </summary>
Public Class FL_USER_PRO_PRI_2

    ''' <summary>
    ''' Chooses which editor form opens in M_SAVE_Click and keys both the load procedure and the
    ''' delete statements, so the same ID string must match the case labels and the stored
    ''' var_modid/var_id values.
    ''' </summary>
    Public Property ModuleID As String
    ''' <summary>
    ''' Only used to build the editor's title, e.g. "Edit " followed by this name.
    ''' </summary>
    Public Property ModuleName As String
    ''' <summary>
    ''' Passed as P2 to the load procedure and handed to every editor form, so the listed templates
    ''' and the editor both see the same role.
    ''' </summary>
    Public Property RoleID As Integer

    ''' <summary>
    ''' Builds the five grid columns and decides which ones the user may change; the column indexes
    ''' fixed here (1 name, 2 default, 4 line) are the same indexes the handlers below read.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        GridHeader(DGV1, _
            {"Assign", "Template Name", "Default Selected Template", "System Template", "Line"}, _
            {10, 15, 15, 10, 6}, _
            {"Assign", "Default Selected Template", "System Template"}, _
            {0, 0, 0})
        ' The columns share the grid's width by their weights, so the check box columns stay on it.
        DGV1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The Line column stays hidden but is the key for this form. Delete, Edit and Copy read
        ' Cells(4), and Load_Data matches SelectedLine against it, so it must stay at index 4.
        DGV1.Columns(4).Visible = False
        Dim Loop_Obj As New List(Of DataGridViewColumn)

        With DGV1
            Dim Arr() As Integer = {0, 2}
            ' Every column except 0 (Assign) and 2 (Default Selected Template) becomes read-only,
            ' so the System Template box can be shown but never ticked by the user.
            Loop_Obj = .Columns.Cast(Of DataGridViewColumn).Where(Function(r) Not Arr.Contains(r.Index)).ToList
            Loop_Obj.ForEach(Sub(r) r.ReadOnly = True)
        End With

    End Sub

    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV1.KeyDown
        ' Routes the Delete key through the menu item's click, so the key gets the same selection
        ' check and confirmation prompt as the menu.
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    ''' <summary>
    ''' Despite its name, this handler takes no save button; it tells the six menu items apart by
    ''' comparing sender, and each branch that ends the work exits early so it never reaches the
    ''' editor code below.
    ''' </summary>
    Sub M_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    M_DONE.Click, M_CLOSE.Click, M_NEW.Click, M_EDIT.Click, M_DELETE.Click, M_DUP.Click
        ' Setting DialogResult closes a modal form and returns OK to whoever opened it; the grid's
        ' check box states are not written anywhere in this handler.
        If sender Is M_DONE Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        ElseIf sender Is M_DELETE Then
            ' With no selected row there is nothing to delete, and SelectedRows(0) below would
            ' fail, so the handler stops here.
            If DGV1.SelectedRows.Count = 0 Then Exit Sub
            With DGV1.SelectedRows(0)
                ' The prompt shows the template name from column 1, and the rows are deleted only
                ' when Loading_Message returns True for the user's Yes.
                If Loading_Message(MSG_TYPE.MsgBoxYesNo_, MSG_KEY.DeleteKey, "template name", NullOK(.Cells(1).Value)) = True Then
                    ' All three tables are keyed on the template line plus the module id. In
                    ' dorvolio_sys_sign the module id sits in var_id, not var_modid.
                    DeleteTable("dorvolio_user_pro_pri", "int_line", "=", .Cells(4).Value, "AND", "var_modid", "=", ModuleID)
                    ' Runs after the user-level delete with the same line and module, so one
                    ' template's rows go from all three tables in this fixed order.
                    DeleteTable("dorvolio_sys_pro_pri_2", "int_line", "=", .Cells(4).Value, "AND", "var_modid", "=", ModuleID)
                    DeleteTable("dorvolio_sys_sign", "int_line", "=", .Cells(4).Value, "AND", "var_id", "=", ModuleID)
                    ' The row is removed from the grid directly instead of reloading, so the rest
                    ' of the grid keeps its unsaved check box changes.
                    DGV1.Rows.Remove(DGV1.SelectedRows(0))
                End If
            End With
            Exit Sub
        ElseIf sender Is M_CLOSE Then
            Me.Close()
            Exit Sub
        End If

        ' New needs no selected row, but Edit and Copy read Cells(4) of the first selected row, so
        ' without one the handler exits before any editor opens.
        If sender Is M_EDIT Or sender Is M_DUP Then If DGV1.SelectedRows.Count = 0 Then Exit Sub

        ' Each case opens a different editor form but runs the same steps. A ModuleID that matches
        ' no case opens nothing, and a click on New, Edit or Copy then has no effect.
        Select Case ModuleID
            'TEMPLATE AP
            Case "AP-PR", "AP-PO", "AP-IN", "AP-RET", "AP-DN", _
            "AR-QUO", "AR-SO", "AR-IN", "AR-RET", "AR-CN"
                ' The editor's Tag holds the mode (ADD, EDIT or COPY), and its title joins that
                ' verb to ModuleName.
                Dim f As New RPT_IN
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        ' For Edit and Copy the editor gets the line number of the template to
                        ' load; New leaves C_PRO_PRINT.Tag unset.
                        With DGV1.SelectedRows(0)
                            ' The selected template's line goes to the editor through
                            ' C_PRO_PRINT.Tag, as the integer the editor's list holds.
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    ' The template name box becomes a Simple, editable combo with no
                    ' auto-complete, so the user types a name. It is narrowed by K_PRO_PRINT's
                    ' width plus 8 pixels: a 300-pixel box beside an 80-pixel K_PRO_PRINT ends at
                    ' 212.
                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    ' Hiding Print and showing Save makes the report form act as a template editor
                    ' rather than a report run.
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    ' RPT_IN gets five entries with ModuleID in the fourth slot (index 3). The
                    ' count and the ModuleID slot differ between editors, so a new case should
                    ' copy the list of the editor it opens.
                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add(ModuleID)
                    .Param.Add("")
                    .RoleID = RoleID
                    ' ShowDialog blocks until the editor closes. Only an OK result shows the save
                    ' message and reloads, passing MAX_LINE so the saved template becomes the
                    ' current row.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                ' A form shown with ShowDialog is not disposed when it closes, so each branch
                ' disposes its editor after reading MAX_LINE.
                f.Dispose()
                'TEMPLATE PAYMENT
            Case "AP-PY", "AR-PY"
                ' Payment modules use the same steps and the same five-entry Param list, with
                ' ModuleID at index 3.
                Dim f As New RPT_PY
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add(ModuleID)
                    .Param.Add("")
                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' This module has its own editor, and its Param list is shorter: three entries with
            ' ModuleID at index 1.
            Case "AR-PY-SD"
                Dim f As New RPT_PY_SD
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add(ModuleID)
                    .Param.Add("")
                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' Both refund modules share RPT_RF, with the five-entry Param list and ModuleID at
            ' index 3.
            Case "AP-RF", "AR-RF"
                Dim f As New RPT_RF
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add(ModuleID)
                    .Param.Add("")
                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' RPT_CS takes three Param entries with ModuleID at index 2.
            Case "AP-VS", "AR-CS"
                Dim f As New RPT_CS
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add(ModuleID)
                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' These five inventory modules share RPT_TF, which gets two entries with ModuleID at
            ' index 1.
            Case "IC-TF", "IC-IU", "IC-IP", "IC-ICUOM", "IC-IA"
                Dim f As New RPT_TF
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add(ModuleID)

                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' RPT_IA_LIS gets a single empty Param entry and no ModuleID.
            Case "IC-IA-LIS"
                Dim f As New RPT_IA_LIS
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    ' Only one empty entry is added here; ModuleID never reaches this editor
                    ' through Param.
                    .Param.Add("")

                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' Both cash modules share RPT_CB_CAR with the five-entry list, ModuleID at index 3.
            Case "CB-CAR", "CB-CAC"
                Dim f As New RPT_CB_CAR
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add("")
                    .Param.Add(ModuleID)
                    .Param.Add("")

                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' RPT_SM, like RPT_IA_LIS, gets one empty Param entry and no ModuleID.
            Case "AR-SM"
                Dim f As New RPT_SM
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")

                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' The job editor takes two entries, ModuleID at index 1.
            Case "JC-JOB"
                Dim f As New RPT_JC_JOB
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add(ModuleID)

                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' The job template editor uses the same two-entry list as RPT_JC_JOB.
            Case "JC-JOB-TEM"
                Dim f As New RPT_JC_JOB_TEM
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add(ModuleID)

                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
            ' The journal entry editor also takes two entries with ModuleID at index 1.
            Case "GL-JE"
                Dim f As New RPT_JE
                With f
                    If sender Is M_NEW Then
                        .Tag = "ADD" : .Text = "Add " & ModuleName
                    ElseIf sender Is M_EDIT Then
                        .Tag = "EDIT" : .Text = "Edit " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    ElseIf sender Is M_DUP Then
                        .Tag = "COPY" : .Text = "Copy " & ModuleName
                        With DGV1.SelectedRows(0)
                            f.C_PRO_PRINT.Tag = .Cells(4).Value
                        End With
                    End If

                    .C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple
                    .C_PRO_PRINT.AutoCompleteMode = AutoCompleteMode.None
                    .C_PRO_PRINT.Width = .C_PRO_PRINT.Width - (.K_PRO_PRINT.Width + 8)
                    .M_PRINT.Visible = False
                    .M_SAVE.Visible = True

                    .Param.Add("")
                    .Param.Add(ModuleID)

                    .RoleID = RoleID
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Call Loading_Message(MSG_TYPE.MsgBox_, MSG_KEY.Msg_SaveSucess)
                        Call Load_Data(.MAX_LINE)
                    End If
                End With
                f.Dispose()
        End Select
    End Sub

    Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' Top = 0 places the form at the top edge of the screen.
        Me.Top = 0
        ' Passing 0 selects no particular template unless a row's line is 0; the grid just keeps
        ' its default current cell.
        Call Load_Data(0)
    End Sub

    ''' <summary>
    ''' Handles both single and double content clicks, so that a fast second click also runs the
    ''' rule for the Default Selected Template column.
    ''' </summary>
    Sub CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellContentDoubleClick, DGV1.CellContentClick
        ' RowIndex -1 is the header row and is skipped; only clicks in column 2 reach the loop.
        If Not e.RowIndex = -1 And e.ColumnIndex = 2 Then
            ' Column 2 acts like a radio button: clicking it clears the box on every other row.
            ' The clicked row is not set here, so clicking a ticked box can leave no row marked as
            ' default.
            With DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r As DataGridViewRow) Not r.Index = e.RowIndex).ToList
                .ForEach(Sub(r As DataGridViewRow)
                             r.Cells(2).Value = False
                         End Sub)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database and makes the row whose line equals SelectedLine
    ''' current. Any grid edits not saved elsewhere are lost when it runs.
    ''' </summary>
    Sub Load_Data(ByVal SelectedLine As Integer)
        DGV1.Rows.Clear()

        ' P1 is ModuleID and P2 is RoleID, and only the first returned table is read.
        Dim Dt As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRI_PRO", "P1", ModuleID, "P2", RoleID).Tables(0)
        ' Rows are added by position from ItemArray, so the procedure's column order must match
        ' the grid's column order; tin_per, after the grid's columns, stays out of the grid.
        Dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV1.Rows.Add(r.ItemArray.Take(DGV1.ColumnCount).ToArray))

        Dim c As DataGridViewCell = _
        (From r As DataGridViewRow In DGV1.Rows.Cast(Of DataGridViewRow) _
        Where Not r.IsNewRow And ToDouble(r.Cells(4).Value, 0) = SelectedLine _
        Select r.Cells(0)).FirstOrDefault

        ' If no row matches, such as for 0 on first load, the current cell is left where the grid
        ' put it.
        If Not IsNothing(c) Then DGV1.CurrentCell = c

        ' K_CHANGE is ticked when any returned row has tin_per = 1. For tin_per values 0, 1, 0,
        ' the query yields 1 and the box is ticked; with no such row, FirstOrDefault gives Nothing
        ' to ToBoolean.
        K_CHANGE.Checked = ToBoolean((From r2 As DataRow In Dt.Rows.Cast(Of DataRow) _
        Where r2("tin_per") = 1 _
        Select r2("tin_per")).FirstOrDefault)

    End Sub

End Class
