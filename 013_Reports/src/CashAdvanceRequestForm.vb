' Collects print options for a module's report, opens the report in CrystalView and manages named
' print templates with their signature lines in MySQL. Form_Load loads print profiles and
' signature lines through a stored procedure into DTS. MyRefreshProfilePrinting then applies a
' profile's pipe-packed settings to the controls and fills the signature grid. Outside template
' editing, each grid edit is written straight to dorvolio_sys_sign, and MyResetSignature writes
' the loaded rows back when the form closes or after the preview renders. In template editing (the
' profile combo in Simple style), Save stores MyCondition's string and rewrites the template's
' signature rows.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports CustomClass

Public Class RPT_CB_CAR
#Region "System Constructor "
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyIcon(Me)
        BTN_GRID = SignatureGrid.att_Button
        Param = New List(Of Object)
        ' The adapter selects dorvolio_sys_sign rows matched by id, line and sort order into Ds;
        ' Save and MyResetSignature both push rows through Da(0) and Ds.Tables(0).
        Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub
#End Region
    ''' <summary>
    ''' Table 0 lists the print profiles and table 1 the signature lines as loaded; MyResetSignature
    ''' restores from table 1.
    ''' </summary>
    Dim DTS As DataSet
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' EditMode is set once a grid edit has been written to the database; PrintMode once a preview
    ''' has opened, which moves the reset from form close to the viewer's cursor event.
    ''' </summary>
    Dim EditMode, PrintMode As Boolean
    Public Sub MyVisible()
        ' Header choices 0 and 2 allow a logo; any other choice hides the checkbox together with
        ' the path box and browse button.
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
    Function MyCondition() As String
        ' Packs nine settings in a fixed order matching myCol in MyRefreshProfilePrinting, which
        ' splits the string back by position, so both lists must change together. Example: first
        ' tab, paper 1, header 2, currency and status checked, symbol and logo unchecked, empty
        ' path and no custom report give "0|1|2|1|0|1|0||-1".
        Return String.Concat(MainTabs.SelectedIndex, "|", C_PAPER.SelectedIndex, "|", C_HEADER.SelectedIndex, "|", If(K_FUN_CUR.Checked, 1, 0), "|", If(K_SYMBOL.Checked, 1, 0), "|", If(K_STATUS.Checked, 1, 0), "|", If(K_LOGO.Checked, 1, 0), "|", T_LOGO.Text.Trim, "|", ReportCombo.SelectedIndex)
    End Function
    ''' <summary>
    ''' Any exception ends the method with an error message, so a failure before the grid
    ''' refresh leaves the signature grid unchanged.
    ''' </summary>
    Public Sub MyRefreshProfilePrinting(SelectedValueChanged As Boolean)
        Try
            ' In ADD mode no profile is applied; only the signature grid is filled.
            If Me.Tag <> "ADD" Then
                ' A refresh not caused by a user pick clears the combo text before rebinding.
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)
                Dim myCol() As Control = {MainTabs, C_PAPER, C_HEADER, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, ReportCombo}
                ' Simple style means template editing: the profile being edited is found by the
                ' line number kept in the combo's Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim ProfileRow As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault
                    Dim myData() As String = NullOK(ProfileRow("var_desc")).Split(CChar("|"))
                    ' Each field is converted by the type of the control at the same position; a
                    ' stored string with fewer fields leaves the remaining controls unchanged.
                    For i As Integer = 0 To myData.Length - 1
                        If TypeOf myCol(i) Is TabControl Then
                            TryCast(myCol(i), TabControl).SelectedIndex = CInt(myData(i))
                        ElseIf TypeOf myCol(i) Is ComboBox Then
                            TryCast(myCol(i), ComboBox).SelectedIndex = CInt(myData(i))
                        ElseIf TypeOf myCol(i) Is CheckBox Then
                            TryCast(myCol(i), CheckBox).Checked = CBool(myData(i))
                        ElseIf TypeOf myCol(i) Is TextBox Then
                            TryCast(myCol(i), TextBox).Text = CStr(myData(i))
                        End If
                    Next
                    ' The profile's tin_per2 sets the template permission checkbox and, outside
                    ' template editing, whether the settings tabs can be changed.
                    K_PRO_PRINT.Checked = ToBoolean(ProfileRow("tin_per2"))
                    MyVisible()
                Else
                    ' The profile list can be changed only when at least one profile has tin_per1
                    ' = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_per1") = 1).FirstOrDefault)
                    ' On first load the profile flagged tin_focus = 1 is the default; without one
                    ' the combo is cleared and the settings tabs are locked.
                    Dim ProfileRow As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_focus") = 1).FirstOrDefault
                    If IsNothing(ProfileRow) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        MainTabs.Enabled = False
                    Else
                        If SelectedValueChanged = False Then
                            C_PRO_PRINT.SelectedValue = ProfileRow("int_line")
                        Else
                            ' After a user pick, the profile is the row whose line matches the
                            ' selected value.
                            ProfileRow = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If
                        If Not IsNothing(ProfileRow) Then
                            MainTabs.Enabled = ToBoolean(ProfileRow("tin_per2"))
                            Dim myData() As String = NullOK(ProfileRow("var_desc")).Split(CChar("|"))
                            For i As Integer = 0 To myData.Length - 1
                                If TypeOf myCol(i) Is TabControl Then
                                    TryCast(myCol(i), TabControl).SelectedIndex = CInt(myData(i))
                                ElseIf TypeOf myCol(i) Is ComboBox Then
                                    TryCast(myCol(i), ComboBox).SelectedIndex = CInt(myData(i))
                                ElseIf TypeOf myCol(i) Is CheckBox Then
                                    TryCast(myCol(i), CheckBox).Checked = CBool(myData(i))
                                ElseIf TypeOf myCol(i) Is TextBox Then
                                    TryCast(myCol(i), TextBox).Text = CStr(myData(i))
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(ProfileRow("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If
            SignatureGrid.Rows.Clear()
            Call (From R1 As DataRow In DTS.Tables(1).Rows Where ToDouble(R1("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(R1) SignatureGrid.Rows.Add(R1.ItemArray))
            If SignatureGrid.RowCount = 0 Then
                Call (From R1 As DataRow In DTS.Tables(1).Rows Where ToDouble(R1("int_line"), 0) = 0).ToList.ForEach(Sub(R1) SignatureGrid.Rows.Add(R1.ItemArray))
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ErrorMessage, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub
    Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        ' The two description columns fill the remaining width. Sorting is disabled because a
        ' row's position is saved as its sort order.
        GridProperty("SIGNATURE", "RPT", SignatureGrid)
        SignatureGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SignatureGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SignatureGrid.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)
        ' Custom reports for the client and module fill ReportCombo. Without a client, the second
        ' tab is removed after the profile is applied, so printing takes the standard report path.
        If Custom_Client <> "" Then
            Dim dt As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(3)}, Nothing, Nothing)
            ReportCombo.ValueMember = "var_id"
            ReportCombo.DisplayMember = "var_name"
            ReportCombo.DataSource = dt
        End If
        ' Param(3) serves as the module id throughout the form; the role, user and the form's Tag
        ' mode are also passed to the procedure.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Param(3)), "P2", RoleID, "P3", UID, "P4", Me.Tag)
        MyRefreshProfilePrinting(False)
        If Custom_Client = "" Then MainTabs.TabPages.RemoveAt(1)
    End Sub
    Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            ' Commits a pending cell edit so that, outside template editing, DGV_CellValueChanged
            ' writes it to the database before the report opens.
            SignatureGrid.EndEdit()
            Dim SF As CrystalView
            ' With functional currency checked, Param(4) is replaced by the currency flagged
            ' tin_default = 1; otherwise the caller's value passes through.
            If K_FUN_CUR.Checked Then
                ' -- Currency --
                Dim dt As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then Param(4) = dt(0)(0) ' -- Home Currency Code --
            End If
            SF = New CrystalView With {.Name = Me.Name}
            With SF
                If MainTabs.SelectedIndex = 0 Then
                    ' For example, a module id of "CB-CAR" on A5 gives
                    ' "\File\RPT\DORVOLIO_CB_CAR_A5.RPT".
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_" & NullOK(Param(3)).Replace("-", "_") & If(C_PAPER.SelectedIndex = 1, "_A5", "") & ".RPT"
                Else
                    ' On the custom tab with no report chosen, the method returns before Me.Close,
                    ' so the form stays open.
                    If ReportCombo.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & ReportCombo.SelectedValue
                    Else
                        Exit Sub
                    End If
                End If
                ' The viewer receives these values by position: Param(0), header choice, a fixed
                ' 0, symbol flag, module id, currency, logo path or blank, status flag and profile
                ' line.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(0)
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))
                .Value.Add(Param(3))
                .Value.Add(Param(4))
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))
                .MdiParent = F
                .BringToFront()
                .Show()
                ' Printing defers the signature reset: FormClosed skips it, and the viewer's
                ' CursorChanged handler runs it instead.
                PrintMode = True
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Saving happens only in template editing; in the normal style Save just closes the
            ' form, like Close.
            If C_PRO_PRINT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Me.Tag
                    Case "EDIT"
                        ' The duplicate check excludes the template's own line, so keeping its
                        ' name is allowed. On a clash, DialogResult None is set and the method
                        ' returns before Close.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition, "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Param(3)}, Nothing, Nothing)(0)(0)
                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", Param(3), "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition, "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select
                ' The template's signature rows are deleted and re-added from the grid, so each
                ' sort order equals the row's current position plus one.
                DeleteTable("dorvolio_sys_sign", "var_id", "=", NullOK(Param(3)), "AND", "int_line", "=", MAX_LINE)
                SignatureGrid.EndEdit()
                SignatureGrid.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r)
                                                                               ' Values go in the order id, line, sort order, two
                                                                               ' descriptions and employee id (cells 1 to 3), then
                                                                               ' the display flag (cell 0) and the three permission
                                                                               ' flags (cells 4 to 6).
                                                                               Ds.Tables(0).Rows.Add(NullOK(Param(3)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value))
                                                                           End Sub)
                ' The command builder supplies the insert statement Update needs for the added
                ' rows.
                Dim objCom As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        Me.Close()
    End Sub
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' The attached grid button acts on the current cell's row; only the Employee ID tag
            ' opens a lookup.
            Dim Row As DataGridViewRow = SignatureGrid.Rows(SignatureGrid.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using DIALOG As New DIALOG
                    With DIALOG
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The lookup starts from the cell's current value, and the first column of
                        ' the chosen row is written back to the cell.
                        .Pro_Param.Add(Row.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim R As DataGridViewRow = .dgv.SelectedRows(0)
                            Row.Cells("Employee ID").Value = R.Cells(0).Value
                        End If
                    End With
                    End Using
            End Select
            ' Ending the edit commits the new employee id, which triggers the database write in
            ' DGV_CellValueChanged outside template editing.
            SignatureGrid.EndEdit()
            SignatureGrid.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ErrorMessage, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub
    Sub C_HEADER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' The Focused check ignores index changes made by code, such as those in
        ' MyRefreshProfilePrinting, so only user picks refresh.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Sub K_LOGO_CheckedChanged(sender As Object, e As EventArgs) Handles K_LOGO.CheckedChanged
        ' Same Focused check, so a profile setting the checkbox in code does not rerun MyVisible
        ' twice.
        If sender.Focused Then MyVisible()
    End Sub
    Sub B_LOGO_Click(sender As Object, e As EventArgs) Handles B_LOGO.Click
        Dim Dialog As New OpenFileDialog
        With Dialog
            .Title = "Print Chosen Logo"
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                T_LOGO.Text = .FileName
            End If
        End With
    End Sub
    ''' <summary>
    ''' The caller must supply at least five entries before Load: index 3 is the module id and index
    ''' 4 the currency passed to the report.
    ''' </summary>
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    ''' <summary>
    ''' Holds the line of the template being saved, used for both the profile row and its signature
    ''' rows.
    ''' </summary>
    Public Property MAX_LINE As Integer
    Private WithEvents BTN_GRID As System.Windows.Forms.Button
    ''' <summary>
    ''' Each cell edit updates dorvolio_sys_sign immediately, matching the row by template line (column
    ''' 7) and 1-based row position.
    ''' </summary>
    Public Sub DGV_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Events for the header row or header column are skipped. Column 7 carries the line, and
        ' row position gives the sort order, so the third row updates int_sortor 3.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim dgr As DataGridViewRow = SignatureGrid.Rows(e.RowIndex)
            UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(3), "AND", "int_line", "=", dgr.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1},
                        "var_desc1", NullOK(dgr.Cells(1).Value),
                        "var_desc2", NullOK(dgr.Cells(2).Value),
                        "var_empid", NullOK(dgr.Cells(3).Value),
                        "tin_per1", ToBoolean(dgr.Cells(4).Value),
                        "tin_per2", ToBoolean(dgr.Cells(5).Value),
                        "tin_per3", ToBoolean(dgr.Cells(6).Value),
                        "tin_display", ToBoolean(dgr.Cells(0).Value))
            ' Flags that the stored lines now differ from DTS and must be restored later.
            EditMode = True
        End If
    End Sub
    Public Sub DGV_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellContentClick, SignatureGrid.CellContentDoubleClick
        ' Clicking a checkbox column commits the value at once, so CellValueChanged fires without
        ' leaving the cell.
        If e.RowIndex = -1 Then Exit Sub
        Select Case e.ColumnIndex
            Case 0, 4, 5, 6
                SignatureGrid.EndEdit()
        End Select
    End Sub
    Public Sub RPT_CB_CAR_FormClosing(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' After a preview, the viewer event takes over the reset, so closing resets only when
        ' nothing was printed.
        If EditMode And PrintMode = False Then
            Me.MyResetSignature()
        End If
    End Sub
    Public Sub Delegate_MyResetSignature(sender As Object, e As EventArgs)
        If EditMode And PrintMode Then
            Dim V As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' Resetting only once the cursor is no longer the wait cursor lets the report be
            ' produced with the edited lines before they are put back.
            If V.Cursor <> Cursors.WaitCursor Then
                Me.MyResetSignature()
                EditMode = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the rows loaded at start back over dorvolio_sys_sign to undo edits made while previewing.
    ''' Template editing is skipped because saving rewrites those rows itself.
    ''' </summary>
    Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub
        SignatureGrid.EndEdit()
        ' The line to restore is read from column 7 of the first grid row, since the grid shows
        ' one line's rows; an empty grid skips the reset.
        Dim SelectedCell As DataGridViewCell = (From r As DataGridViewRow In SignatureGrid.Rows Select r.Cells(7)).FirstOrDefault
        If Not IsNothing(SelectedCell) Then
            Dim RowSequence As Integer
            ' That line's rows in DTS table 1 are renumbered from 1, so three rows get sort orders
            ' 1, 2 and 3, the same positions DGV_CellValueChanged matches on.
            Call (From R As DataRow In DTS.Tables(1).Rows Where ToDouble(R(7), 0) = ToDouble(SelectedCell.Value, 0)).ToList.ForEach(Sub(r)
                                                                                                                                   RowSequence += 1
                                                                                                                                   Ds.Tables(0).Rows.Add(NullOK(Param(3)), ToDouble(SelectedCell.Value, 0), RowSequence, NullOK(r(1)), NullOK(r(2)), NullOK(r(3)), ToBoolean(r(0)), ToBoolean(r(4)), ToBoolean(r(5)), ToBoolean(r(6)))
                                                                                                                               End Sub)
            ' AcceptChanges followed by SetModified turns the added rows into modified ones, so
            ' Update issues updates against existing rows rather than inserts.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())
            Dim objCom As New MySqlCommandBuilder(Da(0))
            ' A row that fails to update is skipped, and the remaining rows are still written.
            Da(0).ContinueUpdateOnError = True
            Da(0).Update(Ds.Tables(0))
        End If
    End Sub
End Class
