' Runs the print-options dialog for the "AR-PY-SD" report. It loads saved print templates and
' their signature lines through one stored procedure into DTS, restores the form's controls from a
' template's pipe-joined var_desc, and opens the report in CrystalView with a fixed positional
' value list. In template mode (C_PRO_PRINT in Simple style), Save writes the template to
' dorvolio_sys_pro_pri_2 and replaces its signature rows through Da and Ds. Otherwise each
' signature edit is written straight to dorvolio_sys_sign so a preview can read it, and
' MyResetSignature restores the loaded values when the form closes or, after printing, when the
' report viewer stops showing the wait cursor. EditMode and PrintMode decide which of those two
' paths runs the restore.
Imports CustomClass

Public Class RPT_PY_SD

#Region "Property"
    ''' <summary>
    ''' Read by position: Param(0) to Param(2) are passed to the report; the signature lines
    ''' are keyed "AR-PY-SD".
    ''' </summary>
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    ''' <summary>
    ''' int_line of the template being saved; Save sets it before writing the signature rows, which
    ''' are keyed by it.
    ''' </summary>
    Public Property MAX_LINE As Integer

    ''' <summary>
    ''' The grid's attached button; its Tag names the column being looked up, and only "Employee ID"
    ''' is handled.
    ''' </summary>
    Private WithEvents BTN_GRID As Button

    ''' <summary>
    ''' Filled in Form_Load: Tables(0) holds the templates (int_line, var_name, var_desc, tin_per1,
    ''' tin_per2, tin_focus), and Tables(1) holds the signature lines as loaded, which
    ''' MyResetSignature uses as the values to restore.
    ''' </summary>
    Dim DTS As DataSet
    Private Da As MySql.Data.MySqlClient.MySqlDataAdapter()
    Dim Ds As DataSet
    ''' <summary>
    ''' True once a signature cell has been written to the database and not yet restored.
    ''' </summary>
    Dim EditMode As Boolean
    ''' <summary>
    ''' Set when a preview is opened, so the restore moves from FormClosed to the viewer's cursor
    ''' handler.
    ''' </summary>
    Dim PrintMode As Boolean
#End Region

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyIcon(Me)
        BTN_GRID = SignatureGrid.att_Button
        Param = New List(Of Object)
        ' Adapter over dorvolio_sys_sign whose key condition is var_id, int_line and int_sortor;
        ' Save and MyResetSignature stage rows in Ds.Tables(0) and push them through Da(0).
        Da = MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub

    Public Sub MyVisible()
        ' Logo options apply only to header indexes 0 and 2. For these the checkbox shows, and the
        ' path box and browse button follow its state; any other header hides all three.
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
    ''' Serializes the print settings in the fixed order tab, header, type, symbol flag, logo flag,
    ''' logo path, custom report index, the same order as the control array MyRefreshProfilePrinting
    ''' restores from. For example, first tab, header 2, type 1, symbol on, logo off, no path and no
    ''' custom report give "0|2|1|1|0||-1".
    ''' </summary>
    Public Function MyCondition() As String
        Dim str As String
        str = MainTabs.SelectedIndex
        str += "|" & C_HEADER.SelectedIndex
        str += "|" & C_TYPE.SelectedIndex
        str += "|" & If(K_SYMBOL.Checked, 1, 0)
        str += "|" & If(K_LOGO.Checked, 1, 0)
        str += "|" & T_LOGO.Text.Trim
        str += "|" & ReportCombo.SelectedIndex
        Return str
    End Function

    ''' <summary>
    ''' SelectedValueChanged is False on the first load, where the template flagged tin_focus is
    ''' selected, and True when the user picks another template, which is then looked up. When Tag
    ''' is "ADD" all template handling is skipped and only the signature grid loads.
    ''' </summary>
    Public Sub MyRefreshProfilePrinting(SelectedValueChanged As Boolean)
        Try
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)

                ' Part j of a saved var_desc is applied to ctrl(j), so this order must stay in
                ' step with MyCondition.
                Dim ctrl As Control() = {MainTabs, C_HEADER, C_TYPE, K_SYMBOL, K_LOGO, T_LOGO, ReportCombo}
                ' Simple style means an existing template is being edited: its line is held in
                ' C_PRO_PRINT.Tag and its settings are restored without any permission check.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag

                    Dim DR As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows
                                         Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)
                                         Select r1).FirstOrDefault

                    Dim VAL() As String = NullOK(DR("var_desc")).Split({"|"c})
                    ' Each part is converted by the control's type; a var_desc with fewer parts
                    ' leaves the later controls as they are, so "1|0" only selects the second tab
                    ' and header 0.
                    For j = 0 To VAL.Length - 1
                        If TypeOf ctrl(j) Is TabControl Then
                            CType(ctrl(j), TabControl).SelectedIndex = VAL(j)
                        ElseIf TypeOf ctrl(j) Is ComboBox Then
                            CType(ctrl(j), ComboBox).SelectedIndex = VAL(j)
                        ElseIf TypeOf ctrl(j) Is CheckBox Then
                            CType(ctrl(j), CheckBox).Checked = VAL(j)
                        ElseIf TypeOf ctrl(j) Is TextBox Then
                            CType(ctrl(j), TextBox).Text = VAL(j)
                        End If
                    Next
                    K_PRO_PRINT.Checked = ToBoolean(DR("tin_per2"))
                    MyVisible()
                Else
                    ' The template list can be changed only if at least one template row carries
                    ' tin_per1 = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_per1") = 1).FirstOrDefault)
                    Dim DR As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_focus") = 1).FirstOrDefault
                    ' With no focused template on the first load, nothing is selected and the
                    ' settings tabs are locked.
                    If IsNothing(DR) And Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = -1
                        MainTabs.Enabled = False
                    Else
                        If Not SelectedValueChanged Then
                            C_PRO_PRINT.SelectedValue = DR("int_line")
                        Else
                            DR = (From r1 As DataRow In DTS.Tables(0).Rows
                                  Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)
                                  Select r1).FirstOrDefault
                        End If
                        If Not IsNothing(DR) Then
                            ' tin_per2 decides whether the user may change this template's
                            ' settings.
                            MainTabs.Enabled = ToBoolean(DR("tin_per2"))
                            Dim VAL() As String = NullOK(DR("var_desc")).Split({"|"c})
                            For j = 0 To VAL.Length - 1
                                If TypeOf ctrl(j) Is TabControl Then
                                    CType(ctrl(j), TabControl).SelectedIndex = VAL(j)
                                ElseIf TypeOf ctrl(j) Is ComboBox Then
                                    CType(ctrl(j), ComboBox).SelectedIndex = VAL(j)
                                ElseIf TypeOf ctrl(j) Is CheckBox Then
                                    CType(ctrl(j), CheckBox).Checked = VAL(j)
                                ElseIf TypeOf ctrl(j) Is TextBox Then
                                    CType(ctrl(j), TextBox).Text = VAL(j)
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(DR("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If
            ' Signature lines follow the selected template's int_line; a template with none falls
            ' back to the lines stored under int_line 0.
            SignatureGrid.Rows.Clear()
            Call (From r1 As DataRow In DTS.Tables(1).Rows
                  Where ToDouble(r1("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
            If SignatureGrid.RowCount = 0 Then
                Call (From r1 As DataRow In DTS.Tables(1).Rows
                      Where ToDouble(r1("int_line"), 0) = 0).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.EXCEPTION, ex.Message)
        End Try
    End Sub

    Public Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Top = 0
        GridProperty("SIGNATURE", "RPT", SignatureGrid)
        SignatureGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SignatureGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Sorting is off so that row index plus one keeps matching int_sortor, which Save and the
        ' direct cell updates rely on.
        SignatureGrid.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        ' A custom client gets its custom report files for this module; the value is the file name
        ' appended to the CUSTOM folder when printing.
        If Custom_Client <> "" Then
            Dim DT As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line",
                                         {"T1.var_cusid", "=", Custom_Client,
                                         "AND",
                                         "T1.var_modid", "=", "AR-PY-SD"})
            ReportCombo.ValueMember = "var_id"
            ReportCombo.DisplayMember = "var_name"
            ReportCombo.DataSource = DT
        End If

        ' Loads templates and signature lines for this module, role and user in one call, with the
        ' form mode from Tag passed as P4.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", "AR-PY-SD", "P2", RoleID, "P3", UID, "P4", Me.Tag)
        MyRefreshProfilePrinting(False)

        ' Without a custom client the second tab, the one printing through ReportCombo, is
        ' removed.
        If Custom_Client = "" Then
            MainTabs.TabPages.RemoveAt(1)
        End If
    End Sub

    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            ' Commits a pending cell edit so its value reaches the database before the report
            ' reads it.
            SignatureGrid.EndEdit()
            Dim FRM As New CrystalView
            With FRM
                .Name = Me.Name
                ' The first tab prints a standard report whose variant depends on Param(2): 0
                ' gives the _M file, anything else the _D file. Other tabs print the selected
                ' custom file, and with none selected the form stays open.
                If MainTabs.SelectedIndex = 0 Then
                    If Param(2) = 0 Then
                        .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_PY_SD_M.RPT"
                    Else
                        .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_PY_SD_D.RPT"
                    End If
                Else
                    If ReportCombo.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & ReportCombo.SelectedValue
                    Else
                        Exit Sub
                    End If
                End If
                ' The report reads these values by position, so the order must not change; the
                ' symbol flag goes as 0 or 1, and the logo path is blank unless the logo is
                ' ticked.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(Param(2))
                .Value.Add(C_TYPE.SelectedIndex)
                .Value.Add("AR-PY-SD")
                .Value.Add(Param(1))
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))

                .BringToFront()
                .Show()
                ' With PrintMode set, closing this form no longer restores the signatures; the
                ' viewer's cursor handler does it instead, after the report has been shown with
                ' the edited lines.
                PrintMode = True
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Save only does work in template mode; in any other mode it just closes the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    ' DialogResult None plus Exit Sub keeps the dialog open for correction.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                Else
                    Select Case Me.Tag
                        Case "EDIT"
                            ' The name must be unique within the module, ignoring the template's
                            ' own line.
                            If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "AR-PY-SD", "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                                Me.DialogResult = Windows.Forms.DialogResult.None
                                Exit Sub
                            Else
                                MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                                UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", "AR-PY-SD", "AND", "int_line", "=", C_PRO_PRINT.Tag},
                                            "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                            End If
                        Case Else
                            If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "AR-PY-SD", "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                                Me.DialogResult = Windows.Forms.DialogResult.None
                                Exit Sub
                            Else
                                MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", "AR-PY-SD"})(0)(0)
                                InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", "AR-PY-SD", "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                            End If
                    End Select

                    ' Old signature rows for the line are deleted first, then every grid row is
                    ' staged as a new row numbered from 1 in grid order, so the saved set replaces
                    ' the old one entirely.
                    DeleteTable("dorvolio_sys_sign", "var_id", "=", "AR-PY-SD", "AND", "int_line", "=", MAX_LINE)
                    SignatureGrid.EndEdit()
                    SignatureGrid.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                                   Ds.Tables(0).Rows.Add("AR-PY-SD", MAX_LINE, r.Index + 1,
NullOK(r.Cells(1).Value),
NullOK(r.Cells(2).Value),
NullOK(r.Cells(3).Value),
ToBoolean(r.Cells(0).Value),
ToBoolean(r.Cells(4).Value),
ToBoolean(r.Cells(5).Value),
ToBoolean(r.Cells(6).Value))
                                                                               End Sub)
                    ' The command builder supplies the INSERT command for the staged rows.
                    Dim InsertCmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                    Da(0).Update(Ds.Tables(0))
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        ' Reached after printing, after a successful save, and for Close.
        Me.Close()
    End Sub

    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' Acts on the row of the current cell.
            Dim DR As DataGridViewRow = SignatureGrid.Rows(SignatureGrid.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using FRM As New DIALOG
                    With FRM
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The lookup starts from the current employee ID; on OK the first column
                        ' of the chosen row is written back, which raises CellValueChanged like a
                        ' typed edit.
                        .Pro_Param.Add(DR.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                DR.Cells("Employee ID").Value = .Cells(0).Value
                            End With
                        End If
                    End With
                    End Using
            End Select

            SignatureGrid.EndEdit()
            SignatureGrid.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.EXCEPTION, ex.Message)
        End Try
    End Sub

    Public Sub C_HEADER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only changes made by the user count, so the selections set while a template is restored
        ' do not re-run this work.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Public Sub K_LOGO_CheckedChanged(sender As Object, e As EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then
            MyVisible()
        End If
    End Sub

    Public Sub B_LOGO_Click(sender As Object, e As EventArgs) Handles B_LOGO.Click
        Dim OPEN As New OpenFileDialog
        OPEN.Title = "Print Chosen Logo"
        OPEN.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
        If OPEN.ShowDialog = Windows.Forms.DialogResult.OK Then
            T_LOGO.Text = OPEN.FileName
        End If
    End Sub

    Public Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles SignatureGrid.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Header cells raise the event with index -1 and are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim DR As DataGridViewRow = SignatureGrid.Rows(e.RowIndex)
            ' Each edit is written straight to dorvolio_sys_sign, so a preview reads the edited
            ' signatures. MyResetSignature later writes back the values loaded into DTS.Tables(1).
            ' Cell 7 holds int_line, and int_sortor is the row index plus one, the same numbering
            ' Save uses.
            UpdateTable("dorvolio_sys_sign", {"var_id", "=", "AR-PY-SD", "AND", "int_line", "=", DR.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1},
                         "var_desc1", NullOK(DR.Cells(1).Value),
                         "var_desc2", NullOK(DR.Cells(2).Value),
                         "var_empid", NullOK(DR.Cells(3).Value),
                         "tin_per1", ToBoolean(DR.Cells(4).Value),
                         "tin_per2", ToBoolean(DR.Cells(5).Value),
                         "tin_per3", ToBoolean(DR.Cells(6).Value),
                         "tin_display", ToBoolean(DR.Cells(0).Value))
            ' Marks that the database now differs from the loaded signatures until
            ' MyResetSignature runs.
            EditMode = True
        End If
    End Sub

    Public Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles SignatureGrid.CellContentClick, SignatureGrid.CellContentDoubleClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                ' Checkbox columns commit on click, so the value change is raised and written at
                ' once rather than when the cell loses focus.
                Case 0, 4, 5, 6
                    SignatureGrid.EndEdit()
            End Select
        End If
    End Sub

    Public Sub RPT_CB_CAR_FormClosing(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' After a print the restore is left to Delegate_MyResetSignature, because the open report
        ' still needs the edited lines.
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub

    Public Sub Delegate_MyResetSignature(sender As Object, e As EventArgs)
        If EditMode And PrintMode Then
            Dim CRV As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' Any cursor change while the viewer is not busy triggers the restore, and clearing
            ' EditMode makes it run once.
            If CRV.Cursor <> Cursors.WaitCursor Then MyResetSignature() : EditMode = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the signature values from DTS.Tables(1) back over the database rows that grid edits
    ''' changed; it does nothing in template mode, where edits never reached the database.
    ''' </summary>
    Public Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
            Exit Sub
        End If
        SignatureGrid.EndEdit()
        ' The int_line in cell 7 of the first row identifies the template whose lines are shown;
        ' an empty grid leaves nothing to restore.
        Dim SIGN As DataGridViewCell = (From r As DataGridViewRow In SignatureGrid.Rows
                                        Select r.Cells(7)).FirstOrDefault
        If Not IsNothing(SIGN) Then
            Dim t As Integer = 0
            Call (From r1 As DataRow In DTS.Tables(1).Rows
                  Where r1(7) = ToDouble(SIGN.Value, 0)).ToList.ForEach(Sub(r1)
                                                                            t = t + 1
                                                                            ' t counts from 1 in the same order Save numbers
                                                                            ' int_sortor. var_id is "AR-PY-SD", as Save keys it.
                                                                            Ds.Tables(0).Rows.Add("AR-PY-SD", ToDouble(SIGN.Value, 0), t, NullOK(r1(1)), NullOK(r1(2)), NullOK(r1(3)), ToBoolean(r1(0)), ToBoolean(r1(4)), ToBoolean(r1(5)), ToBoolean(r1(6)))
                                                                        End Sub)
            ' AcceptChanges followed by SetModified turns the staged rows into updates, so the
            ' adapter updates the existing keyed rows instead of inserting copies;
            ' ContinueUpdateOnError lets the remaining rows go through if one fails.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
            Dim UpdateCmd As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
            Da(0).ContinueUpdateOnError = True
            Da(0).Update(Ds.Tables(0))
        End If
    End Sub
End Class
