' Lets the user pick or edit a print template for the AR-SM report, edit the signature lines
' printed on it, and open the report in a Crystal viewer. On load a stored procedure fills DTS,
' with templates in table 0 and signature lines in table 1. MyRefreshProfilePrinting spreads a
' template's pipe-joined settings over the controls and fills the grid with its lines, and
' MyCondition joins them back into that string for Save. When a template is chosen for printing
' rather than being edited, each grid edit is written straight to dorvolio_sys_sign so the report
' prints it, and EditMode records that the stored lines must be put back. MyResetSignature puts
' them back from the loaded copy in three cases: when another template is chosen, when the form
' closes without printing, or after the viewer finishes loading a printed report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports System.IO
Imports CustomClass

Public Class RPT_SM

    ''' <summary>
    ''' Print sends Param(0) as the first report value, so the caller must add at least one item
    ''' before M_PRINT is clicked.
    ''' </summary>
    Property Param As List(Of Object)
    Property UserID As String
    Property RoleID As String
    ''' <summary>
    ''' Template line number that Save writes under: in edit mode it is taken from the combo's Tag,
    ''' and on add it is the next free number for the module.
    ''' </summary>
    Property MAX_LINE As Integer
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Table 0 holds the templates and table 1 holds the signature lines as loaded; table 1 is
    ''' never written back, so MyResetSignature can restore the database from it.
    ''' </summary>
    Private DTS As DataSet
    ''' <summary>
    ''' Da(0) and Ds.Tables(0) are used together: Save and MyResetSignature add rows to Ds.Tables(0)
    ''' and push them through Da(0).
    ''' </summary>
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' EditMode is set once a cell edit has gone straight to the database, and PrintMode once a
    ''' report has been opened; together they decide when and where the lines are restored.
    ''' </summary>
    Dim EditMode, PrintMode As Boolean
    Public Sub New()
        InitializeComponent()
        MyIcon(Me)
        BTN_GRID = DGV.att_Button
        Param = New List(Of Object)

        ' The adapter works on dorvolio_sys_sign, and its condition names the three columns that
        ' identify one signature line: module, template line and sort order.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI",
                         {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"},
                         Ds)

    End Sub
    Public Sub MyVisible()
        ' The logo check box is offered only for header choices 0 and 2, and its path box and
        ' browse button only while it is ticked; other headers hide all three.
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
    Public Function MyCondition() As String
        ' The field order must match the temp array in MyRefreshProfilePrinting. For example, tab
        ' 0, paper 1, header 2, count 0, zero ticked, status off, logo on with logo.png and no
        ' custom report give "0|1|2|0|1|0|1|logo.png|-1".
        MyCondition = TC.SelectedIndex & "|" _
                    & C_PAPER.SelectedIndex & "|" _
                    & C_HEADER.SelectedIndex & "|" _
                    & C_NUM.SelectedIndex & "|" _
                    & If(K_ZERO.Checked, 1, 0) & "|" _
                    & If(K_STATUS.Checked, 1, 0) & "|" _
                    & If(K_LOGO.Checked, 1, 0) & "|" _
                    & T_LOGO.Text.Trim & "|" _
                    & C_REP.SelectedIndex
    End Function
    Public Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' In add mode the controls keep their designer values and only the grid is filled,
            ' from the default lines.
            If Tag <> "ADD" Then
                ' The text is cleared only on the first load, so a user's choice is not wiped when
                ' the refresh comes from a selection change.
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)
                ' This is the same order MyCondition writes, so field i of a stored string goes
                ' back to control i.
                Dim temp As Control() = {TC, C_PAPER, C_HEADER, C_NUM, K_ZERO, K_STATUS, K_LOGO, T_LOGO, C_REP}
                ' The simple style marks template editing: the line to show comes from the combo's
                ' Tag, not from the default flag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    ' If no template row matches the Tag, row is Nothing and reading var_desc
                    ' raises an error, which the Catch below reports.
                    Dim row = (From r1 As DataRow In DTS.Tables(0).Rows
                               Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)
                               Select r1).FirstOrDefault
                    Dim Val As String() = NullOK(row("var_desc")).Split("|"c)
                    ' The loop runs over the stored fields, so a shorter string leaves the later
                    ' controls unchanged. The "1" and "0" written by MyCondition convert back to
                    ' ticked and unticked.
                    For i As Integer = 0 To Val.Length - 1
                        If TypeOf temp(i) Is TabControl Then
                            TryCast(temp(i), TabControl).SelectedIndex = Val(i)
                        ElseIf TypeOf temp(i) Is ComboBox Then
                            TryCast(temp(i), ComboBox).SelectedIndex = Val(i)
                        ElseIf TypeOf temp(i) Is CheckBox Then
                            TryCast(temp(i), CheckBox).Checked = Val(i)
                        ElseIf TypeOf temp(i) Is TextBox Then
                            TryCast(temp(i), TextBox).Text = Val(i)
                        End If
                    Next
                    K_PRO_PRINT.Checked = ToBoolean(row("tin_per2"))
                    MyVisible()
                Else
                    ' The template choice can be changed only when at least one template row has
                    ' tin_per1 = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows
                                                         Where r1("tin_per1") = 1).FirstOrDefault)
                    ' The row with tin_focus = 1 is the default template chosen on first load.
                    Dim row As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows
                               Where r1("tin_focus") = 1).FirstOrDefault
                    ' On first load with no default template, nothing is selected and the settings
                    ' tabs are locked.
                    If IsNothing(row) And Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    Else
                        If Not SelectedValueChanged Then
                            C_PRO_PRINT.SelectedValue = row("int_line")
                        Else
                            ' After a user selection, the settings come from the newly chosen
                            ' template instead of the default one.
                            row = (From r1 As DataRow In DTS.Tables(0).Rows
                               Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If
                        If Not IsNothing(row) Then
                            ' tin_per2 decides whether the user may change the settings of this
                            ' template.
                            TC.Enabled = ToBoolean(row("tin_per2"))
                            Dim Val As String() = NullOK(row("var_desc")).Split("|"c)
                            For i As Integer = 0 To Val.Length - 1
                                If TypeOf temp(i) Is TabControl Then
                                    TryCast(temp(i), TabControl).SelectedIndex = Val(i)
                                ElseIf TypeOf temp(i) Is ComboBox Then
                                    TryCast(temp(i), ComboBox).SelectedIndex = Val(i)
                                ElseIf TypeOf temp(i) Is CheckBox Then
                                    TryCast(temp(i), CheckBox).Checked = Val(i)
                                ElseIf TypeOf temp(i) Is TextBox Then
                                    TryCast(temp(i), TextBox).Text = Val(i)
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(row("tin_per2"))
                            MyVisible()
                        End If
                    End If


                End If

            End If
            DGV.Rows.Clear()
            Call (From r1 As DataRow In DTS.Tables(1).Rows
                  Where ToDouble(r1("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            If DGV.RowCount = 0 Then
                Call (From r1 As DataRow In DTS.Tables(1).Rows
                      Where ToDouble(r1("int_line"), 0) = 0).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            End If

        Catch ex As Exception
            ' Any error in loading is shown as a report message, and the form stays usable.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.REPORT, ex.Message)
        End Try
    End Sub
    Public Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        GridProperty("SIGNATURE", "RPT", DGV)
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Sorting is turned off because a row's position becomes its sort order when lines are
        ' saved or restored.
        DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        'TAB 2
        If Custom_Client <> "" Then
            ' The custom report list is loaded only when a custom client is set; its values are
            ' report file names used by Print.
            Dim DT As DataTable = GetTable("dorvolio_sys_custom_rep T1",
                                            "T1.var_id, T1.var_name",
                                            "T1.int_line",
                                            {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", "AR-SM"})
            C_REP.ValueMember = "var_id"
            C_REP.DisplayMember = "var_name"
            C_REP.DataSource = DT
        End If
        ' The module, role, user and form mode are sent so the procedure returns the templates and
        ' lines for this screen.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1",
                           "P1", "AR-SM",
                           "P2", RoleID,
                           "P3", UID,
                           "P4", Tag)
        ' The template settings are applied before the custom tab may be removed below.
        MyRefreshProfilePrinting(False)
        If Custom_Client = "" Then
            ' Without a custom client the second tab is dropped, so Print always takes the
            ' built-in report branch.
            TC.TabPages.RemoveAt(1)
        End If
    End Sub
    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            ' Committing the open cell first makes its edit reach the database before the report
            ' reads the lines.
            DGV.EndEdit()
            ' The var_id of the row flagged tin_default is sent as the fourteenth report value.
            Dim DT As DataTable = GetTable("dorvolio_mt_cur", "var_id",, {"tin_default", "=", 1})
            Dim frm As New CrystalView
            With frm
                .Name = Me.Name
                If TC.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_AR_SM_IN_NAME_1.RPT"
                    If C_PAPER.SelectedIndex = 1 Then
                        ' Cuts the 4-character ".RPT" so that DORVOLIO_AR_SM_IN_NAME_1.RPT becomes
                        ' DORVOLIO_AR_SM_IN_NAME_1_A5.RPT.
                        .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                    End If
                Else
                    If C_REP.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue
                    Else
                        ' With no custom report chosen, the method returns before Me.Close, so the
                        ' form stays open.
                        Exit Sub
                    End If


                End If
                ' The report values are positional, 17 in all. Adding or removing one shifts every
                ' later value the viewer passes on.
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
                .Value.Add("AR-SM")
                .Value.Add(DT(0)(0))
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))

                .MdiParent = F
                .BringToFront()
                .Show()
                ' PrintMode makes the close handler skip the restore, because the report still has
                ' to read the edited lines.
                PrintMode = True
                ' The viewer's cursor changes when it starts and stops loading. The handler
                ' restores the lines only after the wait cursor has gone.
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Save writes only in template-edit mode; otherwise the button just closes the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    ' Setting DialogResult to None keeps a modal caller's dialog open after Exit
                    ' Sub.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Me.Tag
                    Case "EDIT"
                        ' The name must be unique within the module, ignoring the template's own
                        ' line.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "AR-SM", "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", "AR-SM", "AND", "int_line", "=", C_PRO_PRINT.Tag}, _
                                                         {"var_name", C_PRO_PRINT.Text.Trim, _
                                                          "var_desc", MyCondition, _
                                                          "tin_per", If(K_PRO_PRINT.Checked, 1, 0)})
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "AR-SM", "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", , {"var_modid", "=", "AR-SM"})(0)(0)
                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, _
                                                         "var_modid", "AR-SM", _
                                                         "var_name", C_PRO_PRINT.Text.Trim, _
                                                         "var_desc", MyCondition, _
                                                         "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select
                ' The template's old lines are deleted first, so the grid rows below fully replace
                ' them.
                DeleteTable("dorvolio_sys_sign", {"var_id", "=", "AR-SM", "AND", "int_line", "=", MAX_LINE})
                DGV.EndEdit()
                ' Each grid row becomes an Added row: its position plus 1 becomes the sort order,
                ' cells 1–3 the two descriptions and employee id, cell 0 the display flag, and
                ' cells 4–6 the three flags.
                DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add("AR-SM", MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value)))
                ' The command builder creates the INSERT that Update uses for these added rows.
                Dim cmd As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        ' Print and Save both fall through to close the form, and FormClosed then decides whether
        ' to restore the lines.
        Me.Close()
    End Sub
    Public Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        Try

            ' If the grid has no current cell this raises an error, which the Catch reports.
            Dim row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using dlg As New DIALOG
                    With dlg
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The cell's current employee id is sent to the picker as its first
                        ' parameter.
                        .Pro_Param.Add(row.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = DialogResult.OK Then
                            Dim r As DataGridViewRow = .dgv.SelectedRows(0)
                            ' The id is the first column of the row picked in the dialog.
                            row.Cells("Employee ID").Value = r.Cells(0).Value
                        End If
                    End With
                    End Using
            End Select
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.REPORT, ex.Message)
        End Try
    End Sub
    Public Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only changes made by the user count. Changes set by code during a refresh happen without
        ' focus and do not trigger a refresh again.
        If sender.Focused() Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                ' The grid still shows the previous template's rows at this point, so the reset
                ' reads that template's line from cell 7.
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub
    Public Sub K_LOGO_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles K_LOGO.CheckedChanged
        ' As above, a tick set by code while settings load does not re-run the visibility logic.
        If sender.Focused() Then
            MyVisible()
        End If
    End Sub
    Public Sub B_LOGO_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_LOGO.Click
        Dim fdlg As New System.Windows.Forms.OpenFileDialog()
        fdlg.Title = "Print Chosen Logo"
        ' The first filter entry offers every supported image type at once; the chosen path is
        ' later saved in the template string and sent to the report.
        fdlg.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
        If fdlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            T_LOGO.Text = fdlg.FileName
        End If
    End Sub

    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Header cells report index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim row As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Each cell edit goes straight to dorvolio_sys_sign for the shown template line (column 7)
            ' and sort order row + 1. The report therefore prints the edited text, and
            ' MyResetSignature later writes the loaded values back.
            UpdateTable("dorvolio_sys_sign", {"var_id", "=", "AR-SM", "AND", "int_line", "=", row.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1}, _
                            "var_desc1", NullOK(row.Cells(1).Value), _
                            "var_desc2", NullOK(row.Cells(2).Value), _
                            "var_empid", NullOK(row.Cells(3).Value), _
                            "tin_per1", ToBoolean(row.Cells(4).Value), _
                            "tin_per2", ToBoolean(row.Cells(5).Value), _
                            "tin_per3", ToBoolean(row.Cells(6).Value), _
                            "tin_display", ToBoolean(row.Cells(0).Value))
            ' This marks that the database now holds edited lines that must be restored.
            EditMode = True
        End If

    End Sub
    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                ' These are the check box columns. Ending the edit commits a click at once, so
                ' CellValueChanged writes it straight away instead of waiting until the cell is
                ' left.
                Case 0, 4, 5, 6
                    DGV.EndEdit()
            End Select
        End If
    End Sub
    Public Sub RPT_CB_CAR_FormClosing(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' After a print the restore is left to the viewer's cursor handler, because the report may
        ' still be reading the edited lines.
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub
    Public Sub Delegate_MyResetSignature(ByVal sender As Object, ByVal e As EventArgs)
        If EditMode And PrintMode Then
            Dim CRV As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' Once the cursor is no longer the wait cursor, loading has ended. Clearing EditMode
            ' stops later cursor changes from restoring again.
            If CRV.Cursor <> Cursors.WaitCursor Then
                MyResetSignature()
                EditMode = False
            End If
        End If
    End Sub
    Public Sub MyResetSignature()
        ' In template-edit mode no cell edit was written directly, so there is nothing to restore.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub
        DGV.EndEdit()
        ' All grid rows share one template line in column 7, so the first row gives it. An empty
        ' grid skips the restore.
        Dim CellResetSign As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows Select r.Cells(7)).FirstOrDefault
        If Not IsNothing(CellResetSign) Then
            Dim Count As Integer
            ' The lines loaded for that template are rebuilt in order and numbered 1, 2, 3… as
            ' sort order, matching the rows the edits changed.
            Call (From r As DataRow In DTS.Tables(1).Rows
                  Where ToDouble(r.Item(7), 0) = ToDouble(CellResetSign.Value, 0)).ToList.ForEach(Sub(r)
                                                                                      Count += 1
                                                                                      Ds.Tables(0).Rows.Add("AR-SM", ToDouble(CellResetSign.Value, 0), Count, NullOK(r.Item(1)), NullOK(r.Item(2)), NullOK(r.Item(3)), ToBoolean(r.Item(0)), ToBoolean(r.Item(4)), ToBoolean(r.Item(5)), ToBoolean(r.Item(6)))
                                                                                  End Sub)
            ' After AcceptChanges and SetModified, every row in the table counts as modified, so
            ' Update sends UPDATE statements to rows that already exist rather than inserting new
            ' ones.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
            Dim cmd As New MySqlCommandBuilder(Da(0))
            ' If one row fails to update, the remaining rows are still sent.
            Da(0).ContinueUpdateOnError = True
            Da(0).Update(Ds.Tables(0))
        End If
    End Sub
End Class
