' A print-options form for the job report. It loads saved print templates and signature lines for
' the module in Param(1), lets the user set paper, header, logo and other flags, and opens the
' Crystal report with those choices. Each template stores the option controls as one pipe-joined
' string; MyCondition builds it and MyRefreshProfilePrinting reads it back in the same field
' order. When C_PRO_PRINT is a Simple combo box the form edits a single template, and Save writes
' both the template and its signature lines. Otherwise signature edits go straight to
' dorvolio_sys_sign so the preview shows them, and MyResetSignature later writes the loaded values
' back, on close or once the viewer stops showing the wait cursor.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data
Imports CrystalDecisions.Windows
Imports System.Drawing.Printing
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class RPT_JC_JOB
    ''' <summary>
    ''' Filled in Form_Load. Tables(0) holds the templates (int_line, var_name, var_desc, tin_per1,
    ''' tin_per2, tin_focus). Tables(1) holds the signature lines, whose ItemArray matches the grid
    ''' columns and carries the template line at index 7.
    ''' </summary>
    Dim DTS As DataSet
    ''' <summary>
    ''' Da(0) works over dorvolio_sys_sign. Ds.Tables(0) is a staging table: Save and
    ''' MyResetSignature add rows to it and push them through Da(0) with a command builder.
    ''' </summary>
    Dim Da() As MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' EditMode is set once a signature cell has been written to the database outside template
    ''' editing. PrintMode is set once a preview has been opened.
    ''' </summary>
    Dim EditMode, PrintMode As Boolean
    Public Sub New()
        InitializeComponent()
        MyIcon(Me)
        BTN_GRID = SignatureGrid.att_Button
        Param = New List(Of Object)
        ' The condition names the three columns that together identify one signature line: module,
        ' template line and sort position.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub
    Public Sub MyVisible()
        ' Only header choices 0 and 2 offer a logo.
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            If K_LOGO.Checked Then VisibleCtrl(True, T_LOGO, B_LOGO) Else VisibleCtrl(False, T_LOGO, B_LOGO)
        Else
            VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End If
    End Sub
    Public Function MyCondition() As String
        ' Field order must match the Obj array in MyRefreshProfilePrinting. For example, the
        ' standard tab, A5 paper, header 2, planning lines on, the other flags off and a logo
        ' gives "0|1|2|1|0|0|0|1|C:\logo.png|-1"; the last field is -1 when no custom report is
        ' picked.
        Return TabsControl.SelectedIndex & "|" & C_PAPER.SelectedIndex & "|" & C_HEADER.SelectedIndex & "|" & If(JobPlanningLineCheck.Checked, 1, 0) & "|" & If(K_FUN_CUR.Checked, 1, 0) & "|" _
            & If(K_SYMBOL.Checked, 1, 0) & "|" & If(K_STATUS.Checked, 1, 0) & "|" & If(K_LOGO.Checked, 1, 0) & "|" & T_LOGO.Text.Trim() & "|" & ReportCombo.SelectedIndex
    End Function
    Public Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' In ADD mode the template list is not bound and no settings are applied; only the
            ' signature grid below is filled.
            If Me.Tag <> "ADD" Then
                ' Only the initial load clears the text; a selection the user just made is kept.
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line" : C_PRO_PRINT.DisplayMember = "var_name" : C_PRO_PRINT.DataSource = DTS.Tables(0)
                ' Entry i of each stored string goes to Obj(i), converted by assignment to the
                ' control's property type, so a stored "1" checks a box. A string with fewer
                ' fields sets only the leading controls.
                Dim Obj() As Control = New Control() {TabsControl, C_PAPER, C_HEADER, JobPlanningLineCheck, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, ReportCombo}
                ' Simple style means a single template is being edited, and its line number is
                ' held in C_PRO_PRINT.Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim dr As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault()
                    Dim col() As String = NullOK(dr("var_desc")).Split("|")
                    For i As Integer = 0 To col.Length - 1
                        If TypeOf Obj(i) Is TabControl Then CType(Obj(i), TabControl).SelectedIndex = col(i)
                        If TypeOf Obj(i) Is ComboBox Then CType(Obj(i), ComboBox).SelectedIndex = col(i)
                        If TypeOf Obj(i) Is CheckBox Then CType(Obj(i), CheckBox).Checked = col(i)
                        If TypeOf Obj(i) Is TextBox Then CType(Obj(i), TextBox).Text = col(i)
                    Next
                    ' tin_per2 drives both this check box and, in the other branch, whether
                    ' TabsControl is enabled.
                    K_PRO_PRINT.Checked = ToBoolean(dr("tin_per2"))
                    Call MyVisible()
                Else
                    ' The template list stays usable only if at least one template has tin_per1 =
                    ' 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1.Item("tin_per1") = 1).FirstOrDefault)
                    ' tin_focus marks the template to preselect on first load.
                    Dim drx As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1.Item("tin_focus") = 1).FirstOrDefault
                    ' On first load with no focus template, nothing is selected and the option
                    ' tabs are locked.
                    If IsNothing(drx) And Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = -1 : TabsControl.Enabled = False
                    Else
                        ' First load selects the focus row; a user change instead looks up the row
                        ' matching the new selection.
                        If Not SelectedValueChanged Then C_PRO_PRINT.SelectedValue = drx.Item("int_line") Else drx = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        If Not IsNothing(drx) Then
                            TabsControl.Enabled = ToBoolean(drx.Item("tin_per2"))
                            Dim col() As String = NullOK(drx.Item("var_desc")).Split("|")
                            For i As Integer = 0 To col.Length - 1
                                If TypeOf Obj(i) Is TabControl Then CType(Obj(i), TabControl).SelectedIndex = col(i)
                                If TypeOf Obj(i) Is ComboBox Then CType(Obj(i), ComboBox).SelectedIndex = col(i)
                                If TypeOf Obj(i) Is CheckBox Then CType(Obj(i), CheckBox).Checked = col(i)
                                If TypeOf Obj(i) Is TextBox Then CType(Obj(i), TextBox).Text = col(i)
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(drx.Item("tin_per2"))
                            Call MyVisible()
                        End If
                    End If
                End If
            End If
            SignatureGrid.Rows.Clear()
            ' Grid rows are copied by ItemArray, so the grid column order is that of Tables(1).
            ' Only lines of the selected template are shown.
            DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) ToDouble(r.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
            If SignatureGrid.RowCount = 0 Then DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) ToDouble(r.Item("int_line"), 0) = 0).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
        Catch ex As Exception
            Loading_Message(, MSG_KEY.DATABASE_MESSAGE, New String() {ex.Message})
        End Try
    End Sub
    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        GridProperty("SIGNATURE", "RPT", SignatureGrid)
        SignatureGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SignatureGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Sorting is turned off because saves and cell updates take the sort position from the row
        ' index.
        SignatureGrid.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        If Custom_Client <> "" Then
            ' Custom reports are listed for the current client and module, and their var_id is
            ' used as the file name in the print path.
            Dim dt As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(1)}, Nothing, Nothing)
            ReportCombo.ValueMember = "var_id" : ReportCombo.DisplayMember = "var_name" : ReportCombo.DataSource = dt
        End If

        ' Me.Tag (such as ADD or EDIT) is passed as P4 together with module, role and user.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", New Object() {"P1", NullOK(Param(1)), "P2", RoleID, "P3", UID, "P4", Me.Tag})
        MyRefreshProfilePrinting(False)
        ' Removal comes after the template was applied, so a stored tab index is set first. Tab 1
        ' is the custom-report tab, which needs a client.
        If Custom_Client = "" Then TabsControl.TabPages.RemoveAt(1)
    End Sub
    Public Sub Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_CLOSE.Click, M_SAVE.Click, M_PRINT.Click
        If sender Is M_PRINT Then
            SignatureGrid.EndEdit()
            ' USD is used unless K_FUN_CUR is checked and a currency flagged tin_default = 1
            ' exists.
            Dim Curr As String = "USD"
            If K_FUN_CUR.Checked Then
                Dim dt As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then Curr = dt(0)(0)
            End If
            Dim r As New CrystalView
            With r
                .Name = Me.Name
                If TabsControl.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_JC_JOB.RPT"
                    ' "...\DORVOLIO_JC_JOB.RPT" loses its last 4 characters and becomes
                    ' "...\DORVOLIO_JC_JOB_A5.RPT".
                    If C_PAPER.SelectedIndex = 1 Then .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                Else
                    If ReportCombo.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & ReportCombo.SelectedValue
                    Else
                        ' With no custom report chosen, this leaves without closing the form.
                        Exit Sub
                    End If
                End If
                ' Values are passed by position: the first is Param(0), the fifth is always 0, and
                ' the last is the selected template line.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(Convert.ToInt16(JobPlanningLineCheck.Checked))
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))
                .Value.Add(0)
                .Value.Add(Curr)
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim(), ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))

                .MdiParent = CustomClass.CustomModule.F
                .BringToFront()
                .Show()
                ' PrintMode stops FormClosed from restoring signatures while the preview may still
                ' be reading the edited rows from dorvolio_sys_sign.
                PrintMode = True
                ' The handler outlives this form, which closes below. It resets the signature
                ' lines once the viewer is no longer busy.
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Save acts only while a template is being edited; otherwise it just closes the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim() = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", vbExclamation, AppMsg) : C_PRO_PRINT.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                End If
                Select Case Me.Tag
                    Case "EDIT"
                        ' The duplicate-name check skips the template's own line so its name can
                        ' be kept.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(1)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, _
                                                                    "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then _
                                                                    DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Param(1)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, _
                                        "var_name", C_PRO_PRINT.Text.Trim(), _
                                        "var_desc", MyCondition(), _
                                        "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(1)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then _
                                                                    DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Param(1)}, Nothing, Nothing)(0)(0)
                        InsertTable("dorvolio_sys_pro_pri_2", _
                                        "int_line", MAX_LINE, _
                                        "var_modid", Param(1), _
                                        "var_name", C_PRO_PRINT.Text.Trim(), _
                                        "var_desc", MyCondition(), _
                                        "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select
                ' Old lines are deleted and then re-added, so sort positions are renumbered 1..n
                ' from the grid order.
                DeleteTable("dorvolio_sys_sign", {"var_id", "=", NullOK(Param(1)), "AND", "int_line", "=", MAX_LINE})
                SignatureGrid.EndEdit()
                ' Values are positional and must follow Ds.Tables(0) column order. Cells map as in
                ' DGV_CellValueChanged: 0 display, 1–2 descriptions, 3 employee, 4–6 flags.
                SignatureGrid.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(NullOK(Param(1)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), _
                                                                                             ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value)))
                ' The command builder supplies the INSERT commands for the added rows.
                Dim cb As New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        ' Reached after Close, after a Save outside template editing, after a successful Save and
        ' after Print.
        Me.Close()
    End Sub
    Public Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' The button acts on the row of the current cell.
            Dim r As DataGridViewRow = SignatureGrid.Rows(SignatureGrid.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using F As New CustomClass.DIALOG
                    With F
                        ' The current employee ID and "TRUE" are passed as the dialog procedure's
                        ' parameters.
                        .UserLinkEmployee = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP" : .Pro_Param.Add(r.Cells("Employee ID").Value) : .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim rD As DataGridViewRow = .dgv.SelectedRows(0)
                            With r
                                ' The first column of the chosen dialog row becomes the employee
                                ' ID.
                                .Cells("Employee ID").Value = rD.Cells(0).Value
                            End With
                        End If
                    End With
                    End Using
            End Select
            ' This commits any pending edit. Outside template editing, the new value reaches
            ' dorvolio_sys_sign through DGV_CellValueChanged.
            SignatureGrid.EndEdit()
            SignatureGrid.Select()
        Catch ex As Exception
            Loading_Message(, MSG_KEY.DATABASE_MESSAGE, New String() {ex.Message})
        End Try
    End Sub
    Public Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' The Focused check ignores changes made in code, such as MyRefreshProfilePrinting setting
        ' indexes. Without it, applying a template would reload it again.
        If DirectCast(sender, Object).Focused Then
            If sender Is C_HEADER Then
                Call MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                ' Passing True keeps the user's selection instead of jumping back to the focus
                ' template.
                Call MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub
    Public Sub K_LOGO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K_LOGO.CheckedChanged
        If DirectCast(sender, Object).Focused Then Call MyVisible()
    End Sub
    Public Sub B_LOGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_LOGO.Click
        Dim VarOpenFile As New OpenFileDialog
        With VarOpenFile
            .Title = "Print Chosen Logo"
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                T_LOGO.Text = .FileName
            End If
        End With
    End Sub
    ''' <summary>
    ''' Param(0) is the first report value. Param(1) keys templates (var_modid), signature lines
    ''' (var_id) and custom reports.
    ''' </summary>
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    ''' <summary>
    ''' Holds the template line being saved, which also keys its signature lines.
    ''' </summary>
    Public Property MAX_LINE As Integer
    Private WithEvents BTN_GRID As Button
    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Header cells report -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim DGVRow As DataGridViewRow = SignatureGrid.Rows(e.RowIndex)
            ' Each cell edit is written straight to dorvolio_sys_sign, keyed by the row's template line
            ' (cell 7) and position + 1, so the preview picks it up before any save.
            UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(1), "AND", "int_line", "=", DGVRow.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1},
                        "var_desc1", NullOK(DGVRow.Cells(1).Value),
                        "var_desc2", NullOK(DGVRow.Cells(2).Value),
                        "var_empid", NullOK(DGVRow.Cells(3).Value),
                        "tin_per1", ToBoolean(DGVRow.Cells(4).Value),
                        "tin_per2", ToBoolean(DGVRow.Cells(5).Value),
                        "tin_per3", ToBoolean(DGVRow.Cells(6).Value),
                        "tin_display", ToBoolean(DGVRow.Cells(0).Value))
            ' Marks that the database now differs from the loaded lines and needs
            ' MyResetSignature.
            EditMode = True
        End If
    End Sub
    Public Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellContentClick, SignatureGrid.CellContentDoubleClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                ' These are the check box columns. Ending the edit on click makes CellValueChanged
                ' fire at once instead of when the cell is left.
                Case 0, 4, 5, 6
                    SignatureGrid.EndEdit()
            End Select
        End If
    End Sub
    Public Sub RPT_CB_CAR_FormClosing(ByVal sender As System.Object, ByVal e As Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Without a preview, the edits are undone as soon as the form closes; after a preview the
        ' viewer handler does it instead.
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub
    Public Sub Delegate_MyResetSignature(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EditMode And PrintMode Then
            With TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
                ' The wait cursor shows while the report renders, so the reset waits until the
                ' report has read the edited lines. Clearing EditMode limits it to one run.
                If .Cursor <> Cursors.WaitCursor Then
                    MyResetSignature()
                    EditMode = False
                End If
            End With
        End If
    End Sub
    Public Sub MyResetSignature()
        ' During template editing nothing was written early, so there is nothing to restore.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub
        SignatureGrid.EndEdit()
        ' All grid rows share one template line because they were loaded for a single int_line.
        Dim CellResetSign As DataGridViewCell = (From r As DataGridViewRow In SignatureGrid.Rows Select r.Cells(7)).FirstOrDefault
        If Not IsNothing(CellResetSign) Then
            Dim Count As Integer = 0
            DTS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) ToDouble(r.Item(7), 0) = ToDouble(CellResetSign.Value, 0)).ToList.ForEach(Sub(r As DataRow)
                                                                                                                               Count += 1
                                                                                                                               Ds.Tables(0).Rows.Add(NullOK(Param(1)), ToDouble(CellResetSign.Value, 0), Count, NullOK(r(1)), NullOK(r(2)), NullOK(r(3)),
                                                                                                                                                     ToBoolean(r(0)), ToBoolean(r(4)), ToBoolean(r(5)), ToBoolean(r(6)))
                                                                                                                           End Sub)
            ' AcceptChanges followed by SetModified turns the added rows into modified ones, so
            ' the adapter sends UPDATEs by key rather than INSERTs.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r.SetModified())
            ' ContinueUpdateOnError lets the remaining rows update even if one fails.
            Dim cb As New MySqlCommandBuilder(Da(0)) : Da(0).ContinueUpdateOnError = True : Da(0).Update(Ds.Tables(0))
        End If
    End Sub
End Class
