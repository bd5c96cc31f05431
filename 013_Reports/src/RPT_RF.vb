' Edits print settings and signature lines for a refund report, saves them as named templates per
' module, and opens the report preview. Form_Load loads DTS, whose first table holds the templates
' and whose second holds their signature lines. MyRefreshProfilePrinting then applies the chosen
' template to the controls and grid. Outside template editing, each grid edit is written straight
' to dorvolio_sys_sign so the preview shows it. MyResetSignature later writes the loaded lines
' back, either when the form closes without printing or once the report viewer stops showing its
' wait cursor.
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CustomClass

''' <summary>
''' Print options form for a refund document; saves named templates per module and edits the
''' signature lines that the report reads from dorvolio_sys_sign.
''' </summary>
Public Class RPT_RF
    ''' <summary>
    ''' Param(3) is the module key for every var_modid and var_id filter, while Param(0), Param(3)
    ''' and Param(4) go to the report as values, with Param(4) replaced by the default currency when
    ''' K_FUN_CUR is checked.
    ''' </summary>
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    ''' <summary>
    ''' Template line that Save writes to; it becomes the int_line of the signature rows rebuilt
    ''' after the template row is saved.
    ''' </summary>
    Public Property MAX_LINE As Integer
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Table 0 holds the module's templates and table 1 their signature lines as loaded; table 1 is
    ''' never changed here, so MyResetSignature can restore from it.
    ''' </summary>
    Dim DTS As DataSet
    ''' <summary>
    ''' Adapter and staging table for dorvolio_sys_sign, keyed by var_id, int_line and int_sortor;
    ''' rows added to Ds are pushed through Da(0) with a command builder.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' True once a grid edit has been written to the database and not yet restored.
    ''' </summary>
    Dim EditMode As Boolean
    ''' <summary>
    ''' Set when a preview opens, so FormClosed leaves the restore to the viewer handler instead of
    ''' undoing edits before the report reads them.
    ''' </summary>
    Dim PrintMode As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call MyIcon(Me)
        BTN_GRID = DGV.att_Button
        Param = New List(Of Object)

        ' Ds is used afterwards only as the staging table for Da(0), so this call must run before
        ' Save or MyResetSignature.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub

    Sub MyVisible()
        ' The logo checkbox only shows for header choices 0 and 2, and the path box and browse
        ' button also need it checked.
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            If K_LOGO.Checked = True Then
                Call VisibleCtrl(True, {T_LOGO, B_LOGO})
            Else
                Call VisibleCtrl(False, {T_LOGO, B_LOGO})
            End If
        Else
            Call VisibleCtrl(False, {K_LOGO, T_LOGO, B_LOGO})
        End If

    End Sub

    Function MyCondition() As String
        ' Joins the nine settings in the same order as ObjArr in MyRefreshProfilePrinting, with
        ' checkboxes as 1 or 0, e.g. tab 0, paper 1, header 2, only the symbol box checked, no
        ' logo text and no custom report gives "0|1|2|0|1|0|0||-1".
        MyCondition = TC.SelectedIndex & "|" &
                      C_PAPER.SelectedIndex & "|" &
                      C_HEADER.SelectedIndex & "|" &
                      If(K_FUN_CUR.Checked = True, 1, 0) & "|" &
                      If(K_SYMBOL.Checked = True, 1, 0) & "|" &
                      If(K_STATUS.Checked = True, 1, 0) & "|" &
                      If(K_LOGO.Checked = True, 1, 0) & "|" &
                      T_LOGO.Text.Trim & "|" &
                      C_REP.SelectedIndex
    End Function

    Public Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' With Tag "ADD" no template is applied, and only the grid is filled below.
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)
                Dim ObjArr() As Control = {TC, C_PAPER, C_HEADER, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, C_REP}
                ' A simple-style template box means an existing template is being edited, and its
                ' line number is held in C_PRO_PRINT.Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim Dr As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows
                                        Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)
                                        Select r1).FirstOrDefault
                    ' Each pipe part goes back to the control at the same position, so the stored
                    ' order must match MyCondition.
                    Dim S() As String = NullOK(Dr.Item("var_desc")).Split("|")
                    For i = 0 To S.Length - 1
                        If TypeOf ObjArr(i) Is TabControl Then
                            TryCast(ObjArr(i), TabControl).SelectedIndex = S(i)
                        ElseIf TypeOf ObjArr(i) Is ComboBox Then
                            TryCast(ObjArr(i), ComboBox).SelectedIndex = S(i)
                        ElseIf TypeOf ObjArr(i) Is CheckBox Then
                            TryCast(ObjArr(i), CheckBox).Checked = S(i)
                        ElseIf TypeOf ObjArr(i) Is TextBox Then
                            TryCast(ObjArr(i), TextBox).Text = S(i)
                        End If
                    Next
                    K_PRO_PRINT.Checked = ToBoolean(Dr.Item("tin_per2"))
                    Call MyVisible()
                Else
                    ' Template choice is only possible when at least one row has tin_per1 set to
                    ' 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows
                                        Where r1("tin_per1") = 1).FirstOrDefault)
                    Dim Dr As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows
                                        Where r1("tin_focus") = 1).FirstOrDefault
                    ' On first load with no tin_focus row, nothing is selected and the settings
                    ' tabs are locked.
                    If IsNothing(Dr) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    Else
                        If SelectedValueChanged = False Then
                            C_PRO_PRINT.SelectedValue = Dr.Item("int_line")
                        Else
                            ' On a user change of template, the row is found from the new
                            ' selection instead of from tin_focus.
                            Dr = (From r1 As DataRow In DTS.Tables(0).Rows
                                        Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If

                        If Not IsNothing(Dr) Then
                            ' A template's tin_per2 decides whether its settings may be changed
                            ' and is also shown in K_PRO_PRINT.
                            TC.Enabled = ToBoolean(Dr.Item("tin_per2"))
                            Dim S() As String = NullOK(Dr.Item("var_desc")).Split("|")
                            For i = 0 To S.Length - 1
                                If TypeOf ObjArr(i) Is TabControl Then
                                    TryCast(ObjArr(i), TabControl).SelectedIndex = S(i)
                                ElseIf TypeOf ObjArr(i) Is ComboBox Then
                                    TryCast(ObjArr(i), ComboBox).SelectedIndex = S(i)
                                ElseIf TypeOf ObjArr(i) Is CheckBox Then
                                    TryCast(ObjArr(i), CheckBox).Checked = S(i)
                                ElseIf TypeOf ObjArr(i) Is TextBox Then
                                    TryCast(ObjArr(i), TextBox).Text = S(i)
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(Dr.Item("tin_per2"))
                            Call MyVisible()
                        End If
                    End If
                End If
            End If
            DGV.Rows.Clear()
            ' Signature rows are copied whole through ItemArray, so table 1 columns must follow
            ' the grid column order, with cell 7 holding int_line.
            Call (From r1 As DataRow In DTS.Tables(1).Rows
                Where ToDouble(r1.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            ' When the chosen template has no lines of its own, the int_line 0 rows are shown as
            ' the default set.
            If DGV.RowCount = 0 Then
                Call (From r1 As DataRow In DTS.Tables(1).Rows
                Where ToDouble(r1.Item("int_line"), 0) = 0).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            End If

        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.ErrorOccur, ex.Message)
        End Try
    End Sub


    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        Call GridProperty("SIGNATURE", "RPT", DGV)
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns().Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        ' Custom reports for the module are listed only when Custom_Client is set, and otherwise
        ' the second tab is removed after loading.
        If Custom_Client <> "" Then
            Dim Tbl As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(3)}, Nothing, Nothing)
            C_REP.ValueMember = "var_id"
            C_REP.DisplayMember = "var_name"
            C_REP.DataSource = Tbl
        End If
        ' DTS must be loaded before MyRefreshProfilePrinting, which reads both of its tables.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Param(3)), "P2", RoleID, "P3", UID, "P4", Tag)
        Call MyRefreshProfilePrinting(False)
        If Custom_Client = "" Then : TC.TabPages.RemoveAt(1) : End If
    End Sub

    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            DGV.EndEdit()
            ' The default currency's id replaces Param(4), taken from the first row with
            ' tin_default = 1, and Param(4) stays as given when there is none.
            If K_FUN_CUR.Checked = True Then
                Dim Tbl As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                If Tbl.Rows.Count > 0 Then
                    Param(4) = Tbl(0)(0)
                End If
            End If
            Dim crv As New CrystalView
            With crv
                .Name = Me.Name
                If TC.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_RF.RPT"
                    If C_PAPER.SelectedIndex = 1 Then
                        ' A5 swaps the 4-character ".RPT" ending, so DORVOLIO_RF.RPT becomes
                        ' DORVOLIO_RF_A5.RPT.
                        .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                    End If
                Else
                    ' With no custom report chosen, printing stops here and the form stays open,
                    ' because Me.Close is skipped.
                    If C_REP.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue
                    Else
                        Exit Sub
                    End If

                End If

                ' The report takes these values by position, so their order is part of what the
                ' report expects.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(0)
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))
                .Value.Add(Param(3))
                .Value.Add(Param(4))
                .Value.Add(If(K_LOGO.Checked = True, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))
                .MdiParent = F
                .BringToFront()
                .Show()
                ' The form closes right after this, so PrintMode must be set first to keep
                ' FormClosed from restoring the signature lines before the preview has read them.
                PrintMode = True
                ' The viewer's cursor changes mark when the report has finished loading, and that
                ' is the moment to restore the lines.
                AddHandler .ReportViewer.CursorChanged, New System.EventHandler(AddressOf Delegate_MyResetSignature)
            End With
        ElseIf sender Is M_SAVE Then
            ' Saving only does anything while a template is being added or edited, and otherwise
            ' Save just closes the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    ' A DialogResult of None with Exit Sub keeps the form open so the name can be
                    ' corrected.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Tag
                    Case "EDIT"
                        ' An edited template may keep its own name, so its own line is left out of
                        ' the duplicate check.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND",
                            "int_line", "<>", C_PRO_PRINT.Tag, "AND",
                            "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) = True Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        Call UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Param(3)), "AND",
                        "int_line", "=", C_PRO_PRINT.Tag}, {"var_name", C_PRO_PRINT.Text.Trim,
                        "var_desc", MyCondition(),
                        "tin_per", If(K_PRO_PRINT.Checked = True, 1, 0)})
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND",
                            "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) = True Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Param(3)}, Nothing, Nothing)(0)(0)
                        Call InsertTable("dorvolio_sys_pro_pri_2", {"int_line", MAX_LINE, "var_modid", Param(3),
                        "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(),
                        "tin_per", If(K_PRO_PRINT.Checked = True, 1, 0)})
                End Select

                ' The template's signature rows are replaced as a whole: old rows are deleted,
                ' then each grid row is added with int_sortor equal to its 1-based position.
                Call DeleteTable("dorvolio_sys_sign", {"var_id", "=", NullOK(Param(3)), "AND",
                        "int_line", "=", MAX_LINE})
                DGV.EndEdit()
                ' Cells map to fields as in DGV_CellValueChanged, with the flag cells 0, 4, 5 and
                ' 6 becoming Booleans.
                DGV.Rows().Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(NullOK(Param(3)), MAX_LINE, r.Index + 1,
                                                                                               NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value),
                                                                                               ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value),
                                                                                               ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value)))
                ' The command builder supplies the INSERT command that Update uses for the newly
                ' added rows.
                Dim A As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        ' Reached after Print, Close, and a successful Save or a Save outside template editing.
        Me.Close()
    End Sub


    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' The grid button acts on the row of the current cell.
            Dim CurRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    ' The dialog opens with the current employee ID and "TRUE" as its procedure
                    ' parameters, and the first cell of the chosen row becomes the new value.
                    Using S As New CustomClass.DIALOG
                    With S
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(CurRow.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                            CurRow.Cells("Employee ID").Value = R.Cells(0).Value
                        End If
                    End With
                    End Using


            End Select
            ' Ends the edit so the value set above is committed before the grid takes focus again.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.ErrorOccur, ex.Message)
        End Try
    End Sub


    Public Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only user changes count, because the programmatic selections made while a template is
        ' applied raise this event on unfocused controls.
        If sender.Focused Then
            If sender Is C_HEADER Then
                Call MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                Call MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Public Sub K_LOGO_CheckedChanged(sender As Object, e As EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then
            Call MyVisible()
        End If
    End Sub

    Public Sub B_LOGO_Click(sender As Object, e As EventArgs) Handles B_LOGO.Click
        Dim Dlg As New OpenFileDialog
        Dlg.Title = "Print Chosen Logo"
        Dlg.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
        If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            T_LOGO.Text = Dlg.FileName
        End If
    End Sub

    ''' <summary>
    ''' Each edit goes straight to dorvolio_sys_sign for the row's template line (cell 7) and position,
    ''' so the report reads it on preview.
    ''' </summary>
    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Header cells and row headers report index -1 and are not table values.
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub

        With DGV.Rows(e.RowIndex)
            ' A grid row's position plus one is its int_sortor, so the update hits the row that
            ' Save or the original load stored at that position.
            Call UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(3), "AND",
                                             "int_line", "=", .Cells(7).Value, "AND",
                                             "int_sortor", "=", e.RowIndex + 1},
                                             {"var_desc1", NullOK(.Cells(1).Value),
                                              "var_desc2", NullOK(.Cells(2).Value),
                                              "var_empid", NullOK(.Cells(3).Value),
                                              "tin_per1", ToBoolean(.Cells(4).Value),
                                              "tin_per2", ToBoolean(.Cells(5).Value),
                                              "tin_per3", ToBoolean(.Cells(6).Value),
                                              "tin_display", ToBoolean(.Cells(0).Value)
                                              })
            ' Marks that the database now holds unsaved edits that must be restored later.
            EditMode = True
        End With

    End Sub

    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        Select Case e.ColumnIndex
            ' These are the checkbox columns; ending the edit commits the click at once, so
            ' CellValueChanged writes it without waiting for the cell to lose focus.
            Case 0, 4, 5, 6
                DGV.EndEdit()
        End Select

    End Sub

    Public Sub RPT_CB_CAR_FormClosing(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' When the form closes after edits without printing, the lines are restored here, while
        ' after printing the viewer handler does it.
        If EditMode And PrintMode = False Then
            Call MyResetSignature()
        End If
    End Sub

    Public Sub Delegate_MyResetSignature(sender As Object, e As System.EventArgs)
        If EditMode And PrintMode = True Then
            Dim Viewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' While the viewer shows the wait cursor the report is still reading the edited lines,
            ' and the first other cursor triggers a single restore, after which the handler
            ' removes itself.
            If Viewer.Cursor <> Cursors.WaitCursor Then
                RemoveHandler Viewer.CursorChanged, AddressOf Delegate_MyResetSignature
                MyResetSignature()
                EditMode = False
            End If
        End If
    End Sub

    Public Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub
        DGV.EndEdit()
        ' The first grid row's cell 7 gives the template line being shown, which is 0 when the
        ' default rows were used.
        Dim SelectedCell As DataGridViewCell = (From c As DataGridViewRow In DGV.Rows Select c.Cells(7)).FirstOrDefault
        If Not IsNothing(SelectedCell) Then
            Dim RowCounter As Integer = 0
            ' The loaded lines of that template are rebuilt with int_sortor counted 1, 2, 3 in
            ' table order, the same positions the grid used.
            Call (From r As DataRow In DTS.Tables(1).Rows
                                Where ToDouble(r.Item(7), 0) = ToDouble(SelectedCell.Value, 0)).ToList.ForEach(Sub(r)
                                                                                              RowCounter += 1
                                                                                              Ds.Tables(0).Rows.Add(NullOK(Param(3)), ToDouble(SelectedCell.Value, 0), RowCounter, NullOK(r(1)), NullOK(r(2)), NullOK(r(3)), ToBoolean(r(0)), ToBoolean(r(4)), ToBoolean(r(5)), ToBoolean(r(6)))
                                                                                          End Sub)
            ' AcceptChanges then SetModified turns the added rows into updates, so Update
            ' overwrites the existing rows by key instead of inserting new ones.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows().Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified)
            Dim A As New MySqlCommandBuilder(Da(0))
            ' A row that fails to update does not stop the rest from being restored.
            Da(0).ContinueUpdateOnError = True
            Da(0).Update(Ds.Tables(0))
        End If
    End Sub
End Class
