' Lets the user pick print options for a report, save them as named printing templates and edit
' the signature lines printed with it. MyCondition packs the options into one pipe-separated
' string, and MyRefreshProfilePrinting splits a template's var_desc back into the same controls in
' the same order. Profiles come from DTS.Tables(0) and signature lines from DTS.Tables(1). When no
' template is being edited, grid edits are written straight to dorvolio_sys_sign so the next print
' uses them, and EditMode marks that they must be put back. MyResetSignature then restores them on
' close or once the report viewer has finished loading.
Imports CustomClass

Public Class RPT_TF
    Dim DTS As DataSet
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet

    ''' <summary>
    ''' Set once a signature cell has been written to the database outside template editing, so the
    ''' original lines still have to be restored.
    ''' </summary>
    Dim EditMode As Boolean
    ''' <summary>
    ''' Set when a report is opened, so the restore waits for the viewer instead of running as soon
    ''' as this form closes.
    ''' </summary>
    Dim PrintMode As Boolean

    'KIE UNTU SIGNATURE
    Sub New()
        InitializeComponent()
        MyIcon(Me)
        BTN_GRID = SignatureGrid.att_Button
        Param = New List(Of Object)

        ' Da(0) and Ds back dorvolio_sys_sign. Both saving and resetting add rows to Ds.Tables(0) and
        ' push them through Da(0).
        Da = MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)

    End Sub

    ''' <summary>
    ''' The logo option applies only to header choices 0 and 2; header 1, for example, hides the
    ''' checkbox, the path box and the browse button together.
    ''' </summary>
    Public Sub MyVisible()
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            If K_LOGO.Checked Then
                VisibleCtrl(True, T_LOGO, B_LOGO)
            Else
                VisibleCtrl(False, T_LOGO, B_LOGO)
            End If
        Else
            VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End If
    End Sub
    ''' <summary>
    ''' The order here must match the MyControl array in MyRefreshProfilePrinting, because values
    ''' are restored by position. Checkboxes are written as 1 or 0 and read back with CBool.
    ''' </summary>
    Public Function MyCondition() As String
        Return MainTabControl.SelectedIndex & "|" & C_PAPER.SelectedIndex & "|" & C_HEADER.SelectedIndex & "|" & C_NUM.SelectedIndex & "|" & If(K_ZERO.Checked, 1, 0) & "|" & If(K_STATUS.Checked, 1, 0) & "|" & If(K_LOGO.Checked, 1, 0) & "|" & T_LOGO.Text.Trim & "|" & ReportComboBox.SelectedIndex
    End Function
    ''' <summary>
    ''' SelectedValueChanged is False on the first load, which picks the focused profile, and True
    ''' when the user picks another one. In every case the signature grid is reloaded at the end for
    ''' the selected line.
    ''' </summary>
    Public Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' In ADD mode no profile is applied, and only the signature lines are loaded.
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)

                Dim MyControl() As Control = {MainTabControl, C_PAPER, C_HEADER, C_NUM, K_ZERO, K_STATUS, K_LOGO, T_LOGO, ReportComboBox} : Dim MySplit() As String

                ' Simple style means an existing template is being edited; its int_line is held in
                ' C_PRO_PRINT.Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag

                    'AMBIL NILAI DATAROW
                    Dim ProfileRow As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault

                    'AMBIL NILAI DARI COLUMN VAR_DESC
                    MySplit = NullOK(ProfileRow.Item("var_desc")).Split("|")
                    'isi nilai default
                    For MyCtrl As Integer = 0 To MySplit.Length - 1
                        If TypeOf MyControl(MyCtrl) Is TabControl Then
                            TryCast(MyControl(MyCtrl), TabControl).SelectedIndex = CInt(MySplit(MyCtrl))
                        ElseIf TypeOf MyControl(MyCtrl) Is ComboBox Then
                            TryCast(MyControl(MyCtrl), ComboBox).SelectedIndex = CInt(MySplit(MyCtrl))
                        ElseIf TypeOf MyControl(MyCtrl) Is CheckBox Then
                            TryCast(MyControl(MyCtrl), CheckBox).Checked = CBool(MySplit(MyCtrl))
                        ElseIf TypeOf MyControl(MyCtrl) Is TextBox Then
                            TryCast(MyControl(MyCtrl), TextBox).Text = MySplit(MyCtrl)
                        End If
                    Next
                    ' tin_per2 of the profile drives both this checkbox and, in the other branch,
                    ' whether the options tab can be changed.
                    K_PRO_PRINT.Checked = ToBoolean(ProfileRow("tin_per2"))
                    MyVisible()

                Else
                    'KALO IFMADEIT = 1, COMBOBOX ENABLE
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1.Item("tin_per1") = 1).FirstOrDefault)
                    Dim ProfileRow As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1.Item("tin_focus") = 1).FirstOrDefault
                    ' On first load with no profile flagged tin_focus, nothing is selected and the
                    ' options are locked.
                    If IsNothing(ProfileRow) And Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = -1
                        MainTabControl.Enabled = False
                    Else
                        If Not SelectedValueChanged Then
                            C_PRO_PRINT.SelectedValue = ProfileRow.Item("int_line")
                        Else
                            ' After a user selection, the row is found by the selected int_line
                            ' instead of by tin_focus.
                            ProfileRow = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If
                        If Not IsNothing(ProfileRow) Then
                            MainTabControl.Enabled = ToBoolean(ProfileRow("tin_per2"))

                            Dim MyStr() As String = NullOK(ProfileRow.Item("var_desc")).Split("|")
                            For MySpl As Integer = 0 To MyStr.Length - 1
                                If TypeOf MyControl(MySpl) Is TabControl Then
                                    TryCast(MyControl(MySpl), TabControl).SelectedIndex = CInt(MyStr(MySpl))
                                ElseIf TypeOf MyControl(MySpl) Is ComboBox Then
                                    TryCast(MyControl(MySpl), ComboBox).SelectedIndex = CInt(MyStr(MySpl))
                                ElseIf TypeOf MyControl(MySpl) Is CheckBox Then
                                    TryCast(MyControl(MySpl), CheckBox).Checked = CBool(MyStr(MySpl))
                                ElseIf TypeOf MyControl(MySpl) Is TextBox Then
                                    TryCast(MyControl(MySpl), TextBox).Text = MyStr(MySpl)
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(ProfileRow("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If

            SignatureGrid.Rows.Clear()
            ' Only the signature lines of the selected profile's int_line are shown. Their
            ' ItemArray maps straight onto the grid columns, so column 7 carries int_line.
            DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1 As DataRow) ToDouble(r1.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))

            ' Lines stored under int_line 0 act as the default set when the profile has none of
            ' its own.
            If SignatureGrid.RowCount = 0 Then
                DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r1 As DataRow) ToDouble(r1.Item("int_line"), 0) = 0).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
            End If

        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sorting is turned off below because saving and editing key each grid row by its position
    ''' (row index + 1 as int_sortor). Custom report names load only for a custom client; without
    ''' one, the second tab is removed after the profile has been applied.
    ''' </summary>
    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        'KIE UNTU SIGNATURE
        GridProperty("SIGNATURE", "RPT", SignatureGrid)

        SignatureGrid.Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SignatureGrid.Columns.Item(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        'MATIKAN SORT
        SignatureGrid.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        If Custom_Client <> "" Then
            'LOAD COMBO REPORT NAME
            Dim DT As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(1)}, Nothing, Nothing)
            ReportComboBox.ValueMember = "var_id" : ReportComboBox.DisplayMember = "var_name" : ReportComboBox.DataSource = DT
        End If

        'LOAD PROFILE PRINTING
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Param(1)), "P2", RoleID, "P3", UID, "P4", Me.Tag)
        ' Must run after DTS is filled from the profile procedure, since it reads both of its
        ' tables.
        MyRefreshProfilePrinting(False)

        If Custom_Client = "" Then
            MainTabControl.TabPages.RemoveAt(1)
        End If
    End Sub

    Public Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then     'PRINT
            ' Commits a pending cell edit so CellValueChanged writes it before the report reads
            ' the signature lines.
            SignatureGrid.EndEdit()

            ' The first row of this table supplies the default currency passed to the report
            ' below.
            Dim DT_CUR As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
            With New CrystalView
                .Name = Me.Name
                ' Tab 0 prints the standard report built from Param(1); any other tab prints the
                ' custom file chosen in ReportComboBox.
                If MainTabControl.SelectedIndex = 0 Then
                    ' For example, Param(1) "X-Y" gives DORVOLIO_X_Y_IN_NAME_1.RPT.
                    .RepPath = Application.StartupPath + "\File\RPT\DORVOLIO_" & Param(1).ToString.Replace("-", "_") & "_IN_NAME_1.RPT"
                    ' For A5 paper the ".RPT" suffix (4 characters) is cut and "_A5.RPT" appended,
                    ' e.g. DORVOLIO_X_Y_IN_NAME_1_A5.RPT.
                    If C_PAPER.SelectedIndex = 1 Then
                        .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                    End If
                Else
                    If ReportComboBox.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & ReportComboBox.SelectedValue
                    Else
                        ' With no custom report chosen, nothing is printed and the form stays
                        ' open, because Me.Close below is skipped.
                        Exit Sub
                    End If
                End If

                ' The report reads these values by position, so their order and count (17 entries)
                ' must not change.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(0)
                .Value.Add(C_NUM.SelectedIndex)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(0)
                .Value.Add(Convert.ToInt16(K_ZERO.Checked))
                .Value.Add("")
                .Value.Add(Param(1))
                .Value.Add(DT_CUR(0)(0))
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))

                .MdiParent = F
                .BringToFront()
                .Show()

                ' From here on, restoring the edited signatures is left to the viewer's
                ' CursorChanged handler instead of the FormClosed handler.
                PrintMode = True
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then  'HANYA PROFILE PRINTING
            ' Save acts only while a template is being edited; otherwise the button just closes
            ' the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    ' DialogResult None keeps the form open so the name can be corrected.
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg) : C_PRO_PRINT.Focus() : Me.DialogResult = System.Windows.Forms.DialogResult.None : Exit Sub
                End If

                Select Case Me.Tag
                    Case "EDIT"
                        ' The duplicate name check skips the template's own int_line, so keeping
                        ' its current name is allowed.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(1)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = System.Windows.Forms.DialogResult.None : Exit Sub
                        End If
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Param(1)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(1)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        End If
                        MAX_LINE = CInt(GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Param(1)}, Nothing, Nothing)(0)(0))
                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", Param(1), "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select

                ' The template's old signature lines are deleted first, so the rows added below
                ' insert cleanly.
                DeleteTable("dorvolio_sys_sign", {"var_id", "=", NullOK(Param(1)), "AND", "int_line", "=", MAX_LINE})
                SignatureGrid.EndEdit()
                SignatureGrid.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                               ' The values go in by position in Ds.Tables(0)
                                                                               ' column order: key fields, then grid cells 1, 2 and
                                                                               ' 3, then the checkboxes in cells 0, 4, 5 and 6.
                                                                               ' MyResetSignature uses the same order.
                                                                               Ds.Tables(0).Rows.Add(NullOK(Param(1)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value))
                                                                           End Sub)
                ' The command builder supplies the INSERT and UPDATE commands that Da(0).Update
                ' needs for the added rows.
                Dim CMD As MySql.Data.MySqlClient.MySqlCommandBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' BTN_GRID is the button attached to the grid, and its Tag names the column being edited; only
    ''' "Employee ID" has a lookup.
    ''' </summary>
    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim DR As DataGridViewRow = SignatureGrid.Rows.Item(SignatureGrid.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using MyDialog As New DIALOG
                    With MyDialog
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The current cell value and "TRUE" are passed to the employee lookup
                        ' procedure.
                        .Pro_Param.Add(DR.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                ' The first column of the chosen dialog row is the employee ID.
                                DR.Cells("Employee ID").Value = .Cells(0).Value
                            End With
                        End If
                    End With
                    End Using
            End Select
            ' Committing the edit fires CellValueChanged, so the new ID is written like a typed
            ' value.
            SignatureGrid.EndEdit()
            SignatureGrid.Select()
        Catch ex As Exception : Call Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message) 'UNABLE TO LOAD DATA FROM THE SERVER. PLEASE TRY AGAIN.
        End Try
    End Sub

    Sub C_HEADER_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only user changes on a focused control count, so setting these values in code during a
        ' refresh does not trigger a reload.
        If CBool(sender.Focused) Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Sub K_LOGO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K_LOGO.CheckedChanged
        ' Same focus guard as above, so restoring a template's checkbox in code does not re-run
        ' this handler.
        If CBool(sender.Focused) Then
            MyVisible()
        End If
    End Sub

    Sub B_LOGO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_LOGO.Click
        With New OpenFileDialog
            .Title = "Print Chosen Logo"
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                T_LOGO.Text = .FileName
            End If
        End With
    End Sub

    ''' <summary>
    ''' Param(0) is the first value passed to the report, and Param(1) is the module id used in
    ''' table keys and in the report file name.
    ''' </summary>
    Property Param As List(Of Object)
    Property UserID As String
    Property RoleID As String
    ''' <summary>
    ''' The int_line of the template being saved, used to key its signature rows.
    ''' </summary>
    Property MAX_LINE As Integer
    Private WithEvents BTN_GRID As Button


    ''' <summary>
    ''' Outside template editing, each change is written at once to dorvolio_sys_sign, keyed by the
    ''' row's int_line in cell 7 and its position + 1, so the next print uses it.
    ''' </summary>
    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Header cells report index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim Row As DataGridViewRow = SignatureGrid.Rows.Item(e.RowIndex)
            With Row
                UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(1), "AND", "int_line", "=", Row.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1},
                            "var_desc1", NullOK(Row.Cells(1).Value), "var_desc2", NullOK(Row.Cells(2).Value), "var_empid", NullOK(Row.Cells(3).Value),
                            "tin_per1", ToBoolean(Row.Cells(4).Value), "tin_per2", ToBoolean(Row.Cells(5).Value), "tin_per3", ToBoolean(Row.Cells(6).Value),
                            "tin_display", ToBoolean(Row.Cells(0).Value))
                EditMode = True
            End With
        End If
    End Sub
    Public Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellContentClick, SignatureGrid.CellContentDoubleClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                Case 0, 4, 5, 6 'CHECKBOX
                    ' Checkbox columns commit on click, so CellValueChanged fires without the user
                    ' leaving the cell.
                    SignatureGrid.EndEdit()
            End Select
        End If
    End Sub

#Region "MY METHOD"
    Public Sub RPT_CB_CAR_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' When a report was opened, the restore is left to the viewer handler, so the report still
        ' reads the edited lines.
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub
    Public Sub Delegate_MyResetSignature(ByVal sender As Object, ByVal e As System.EventArgs)
        If EditMode And PrintMode Then
            Dim CRV As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' The viewer shows the wait cursor while it loads the report; restoring only after it
            ' clears keeps the temporary edits in the printed report.
            If CRV.Cursor <> Cursors.WaitCursor Then
                MyResetSignature()
                ' Clearing EditMode makes the restore run only once, even though the cursor keeps
                ' changing.
                EditMode = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes back the signature rows as loaded in DTS.Tables(1), overwriting the direct edits made
    ''' by DGV_CellValueChanged; while a template is being edited it does nothing.
    ''' </summary>
    Public Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
        Else
            SignatureGrid.EndEdit()
            ' The int_line of the shown lines is taken from column 7 of the first grid row; an
            ' empty grid leaves nothing to restore.
            Dim _signatureCell As DataGridViewCell = (From R As DataGridViewRow In SignatureGrid.Rows Select R.Cells(7) Take 1).FirstOrDefault
            If Not IsNothing(_signatureCell) Then
                Dim _copiedRowCount As Integer = 0 'INDEX DARI DATA TERSELECT
                ' Rows are numbered 1, 2, 3 in the same order used to fill the grid, so each one
                ' matches the int_sortor its edit was written under.
                DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r As DataRow) ToDouble(r.Item(7), 0) = ToDouble(_signatureCell.Value, 0)).ToList.ForEach(Sub(r)
                                                                                                                                                                 _copiedRowCount += 1
                                                                                                                                                                 Ds.Tables(0).Rows.Add(NullOK(Param(1)), ToDouble(_signatureCell.Value, 0), _copiedRowCount, NullOK(r.Item(1)), NullOK(r.Item(2)), NullOK(r.Item(3)), ToBoolean(r.Item(0)), ToBoolean(r.Item(4)), ToBoolean(r.Item(5)), ToBoolean(r.Item(6)))
                                                                                                                                                             End Sub)
                ' AcceptChanges and then SetModified make the adapter issue UPDATEs keyed by
                ' var_id, int_line and int_sortor instead of INSERTs, because these rows already
                ' exist.
                Ds.Tables(0).AcceptChanges()
                Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified()) 'BIAR BISA UPDATE

                Dim CMD As MySql.Data.MySqlClient.MySqlCommandBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                ' A failing row does not stop the remaining rows from being restored.
                Da(0).ContinueUpdateOnError = True
                Da(0).Update(Ds.Tables(0))
            End If
        End If
    End Sub

#End Region

End Class
