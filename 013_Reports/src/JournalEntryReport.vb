' Lets the user pick, create or edit a saved print template for journal entry vouchers, then opens
' the voucher in a Crystal report viewer. Form_Load fetches a dataset whose first table holds the
' module's templates and whose second holds their signature lines. MyRefreshProfilePrinting
' applies the chosen template to the controls and the grid. A template's options are stored as one
' pipe-separated string that MyCondition builds and that is read back in the same control order.
' When a template is only being used (the combo is not in Simple style), grid edits go straight to
' dorvolio_sys_sign, and MyResetSignature later writes the loaded lines back, either after the
' viewer finishes or when the form closes without printing.
Imports MySql.Data.MySqlClient
Imports CustomClass
''' <summary>
''' Print-settings window for journal entry vouchers. Settings are saved per module as a named
''' template, with the template's signature lines in dorvolio_sys_sign.
''' </summary>
Public Class RPT_JE
    ''' <summary>
    ''' Indexes 0 to 2 are read: 0 is passed first to the report, 1 is the module key for every
    ''' template and signature query, and 2 is a currency value that Print may replace.
    ''' </summary>
    Property Param As List(Of Object)
    Property UserID As String
    Property RoleID As String
    ''' <summary>
    ''' Line number of the template being saved; its signature rows are stored under this value.
    ''' </summary>
    Property MAX_LINE As Integer
    ''' <summary>
    ''' Taken from the grid in the constructor so its clicks reach BTN_GRID_Click.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Table 0 holds the module's templates (int_line, var_name, var_desc and flags); table 1 holds
    ''' signature rows whose item arrays match the grid columns, with column 7 holding int_line.
    ''' </summary>
    Dim DTS As DataSet
    Dim Da() As MySqlDataAdapter
    ''' <summary>
    ''' Table 0 collects rows to be written to dorvolio_sys_sign through Da(0).
    ''' </summary>
    Dim Ds As DataSet
    ''' <summary>
    ''' Set once a grid edit has been written to dorvolio_sys_sign outside Save, meaning the stored
    ''' lines must be put back.
    ''' </summary>
    Dim EditMode As Boolean
    ''' <summary>
    ''' Set once the viewer opens, so the restore waits for the viewer instead of running when this
    ''' form closes.
    ''' </summary>
    Dim PrintMode As Boolean

    Public Sub New()
        MyBase.New()
        Call InitializeComponent()
        Call MyIcon(Me)
        BTN_GRID = DGV.att_Button
        Param = New List(Of Object)
        ' Da(0) and Ds.Tables(0) are what Save and MyResetSignature add rows to and push with
        ' Update; rows are matched on var_id, int_line and int_sortor.
        Da = CustomModule.MySqlDataAdapter(New String() {"dorvolio_sys_sign"}, "FL_USER_PER_PRI", New String() {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub

    Sub MyVisible()
        ' Header choices 0 and 2 are the only ones that offer a logo; the path box and browse
        ' button appear only while the logo box is also ticked.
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
        Return _
            CStr(TabsMain.SelectedIndex) & "|" & _
            CStr(C_PAPER.SelectedIndex) & "|" & _
            CStr(C_HEADER.SelectedIndex) & "|" & _
            CStr(If(K_ZERO.Checked, 1, 0)) & "|" & _
            CStr(If(K_FUN_CUR.Checked, 1, 0)) & "|" & _
            CStr(If(K_SYMBOL.Checked, 1, 0)) & "|" & _
            CStr(If(K_STATUS.Checked, 1, 0)) & "|" & _
            CStr(If(K_LOGO.Checked, 1, 0)) & "|" & _
            T_LOGO.Text.Trim & "|" & _
            CStr(C_REP.SelectedIndex)
    End Function

    Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' In ADD mode the controls keep their defaults, and only the grid is filled below.
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)
                ' Same order as MyCondition writes the fields.
                Dim C() As Control = {TabsMain, C_PAPER, C_HEADER, K_ZERO, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, C_REP}
                ' Simple style means a template is being edited, so it is found by the line number
                ' held in the combo's Tag rather than by the default flag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim ProfileRow As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where
                                              NullOK(r1!int_line) = NullOK(C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault
                    ' Each part goes through VB's implicit conversion, so "1" or "0" sets Checked
                    ' and index strings set SelectedIndex.
                    Dim S() As String = NullOK(ProfileRow!var_desc).Split("|"c)
                    For I As Integer = 0 To S.Length - 1
                        If TypeOf (C(I)) Is TabControl Then
                            CType(C(I), TabControl).SelectedIndex = S(I)
                        ElseIf TypeOf (C(I)) Is ComboBox Then
                            CType(C(I), ComboBox).SelectedIndex = S(I)
                        ElseIf TypeOf (C(I)) Is CheckBox Then
                            CType(C(I), CheckBox).Checked = S(I)
                        ElseIf TypeOf (C(I)) Is TextBox Then
                            CType(C(I), TextBox).Text = S(I)
                        End If
                    Next
                    K_PRO_PRINT.Checked = ToBoolean(ProfileRow!tin_per2)
                    MyVisible()
                Else
                    ' The user may switch templates only if at least one row has tin_per1 = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1!tin_per1 = 1).FirstOrDefault)
                    ' The default template is the row flagged tin_focus = 1.
                    Dim ProfileRow As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1!tin_focus = 1).FirstOrDefault
                    ' On first load with no default, nothing is selected and the options are
                    ' locked.
                    If IsNothing(ProfileRow) And Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = -1
                        TabsMain.Enabled = False
                    Else
                        If Not SelectedValueChanged Then
                            C_PRO_PRINT.SelectedValue = ProfileRow!int_line
                        Else
                            ' The user picked a template, so its row is found by int_line.
                            ProfileRow = (From r1 As DataRow In DTS.Tables(0).Rows Where NullOK(r1!int_line) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If
                        If Not IsNothing(ProfileRow) Then
                            ' tin_per2 decides whether the template's options may be changed.
                            TabsMain.Enabled = ToBoolean(ProfileRow!tin_per2)
                            Dim S() As String = NullOK(ProfileRow!var_desc).Split("|"c)
                            For I As Integer = 0 To S.Length - 1
                                If TypeOf (C(I)) Is TabControl Then
                                    CType(C(I), TabControl).SelectedIndex = S(I)
                                ElseIf TypeOf (C(I)) Is ComboBox Then
                                    CType(C(I), ComboBox).SelectedIndex = S(I)
                                ElseIf TypeOf (C(I)) Is CheckBox Then
                                    CType(C(I), CheckBox).Checked = S(I)
                                ElseIf TypeOf (C(I)) Is TextBox Then
                                    CType(C(I), TextBox).Text = S(I)
                                End If
                            Next
                            K_PRO_PRINT.Checked = ToBoolean(ProfileRow!tin_per2)
                            MyVisible()
                        End If
                    End If
                End If
            End If
            ' The grid is rebuilt on each call, and rows are added in item-array order, so table 1
            ' must keep the grid's column order.
            DGV.Rows.Clear()
            ' Any failure while loading is reported. Controls keep whatever values were set
            ' before the error.
            Call (From r1 As DataRow In DTS.Tables(1).Rows Where ToDouble(r1!int_line, 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            If DGV.RowCount = 0 Then
                Call (From r1 As DataRow In DTS.Tables(1).Rows Where ToDouble(r1!int_line, 0) = 0).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Top = 0
        GridProperty("SIGNATURE", "RPT", DGV)
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Sorting is off because a row's position is saved as int_sortor (index + 1) and is used
        ' as the key in DGV_CellValueChanged.
        Call (From c As DataGridViewColumn In DGV.Columns).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)
        If Custom_Client <> "" Then
            ' Custom reports for this client and module; var_id is used as the file name under
            ' File\RPT\CUSTOM when printing.
            Dim dt As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", New Object() {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(1)}, Nothing, Nothing)
            C_REP.ValueMember = "var_id"
            C_REP.DisplayMember = "var_name"
            C_REP.DataSource = dt
        End If
        ' Must run before MyRefreshProfilePrinting, which reads both tables of DTS.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Param(1)), "P2", RoleID, "P3", UID, "P4", Tag)
        MyRefreshProfilePrinting(False)
        ' Without a client the custom tab is removed, so TabsMain index 1 always means the custom
        ' report.
        If Custom_Client = "" Then
            TabsMain.TabPages.RemoveAt(1)
        End If
    End Sub

    Sub Menu_Click(sender As System.Object, e As System.EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            DGV.EndEdit()
            ' With the option ticked, the default currency's id replaces Param(2) for the report.
            If K_FUN_CUR.Checked Then
                Dim dtCUR As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, New Object() {"tin_default", "=", 1}, Nothing, Nothing)
                If dtCUR.Rows.Count > 0 Then Param(2) = dtCUR(0)(0)
            End If
            Dim cr As New CrystalView
            With cr
                .Name = Me.Name
                ' Tab 0 uses the standard report; on the custom tab, if no report is picked, Exit
                ' Sub leaves the form open and prints nothing.
                If TabsMain.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_GL_JE.RPT"
                    If C_PAPER.SelectedIndex = 1 Then
                        ' "DORVOLIO_GL_JE.RPT" becomes "DORVOLIO_GL_JE_A5.RPT".
                        .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                    End If
                Else
                    If C_REP.SelectedIndex <> -1 Then .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue Else Exit Sub
                End If
                ' The report reads these values by position, so their order must not change.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(Convert.ToInt16(K_ZERO.Checked))
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))
                .Value.Add(Param(1))
                .Value.Add(Param(2))
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                ' The template line is passed so the report can pick up that template's signature
                ' lines.
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))
                .MdiParent = F
                .BringToFront()
                .Show()
                ' Set before Me.Close below raises FormClosed, so the restore there is skipped and
                ' left to the viewer.
                PrintMode = True
                ' When the viewer's cursor leaves the wait state, the report is treated as
                ' rendered and the stored lines can be restored.
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Save writes only in Simple style; otherwise it simply closes the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppMsg)
                    C_PRO_PRINT.Focus()
                    ' DialogResult None together with Exit Sub keeps the form open for correction.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Me.Tag
                    Case "EDIT"
                        ' The duplicate-name check leaves out the template's own line, so it can
                        ' keep its name.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", New Object() {"var_modid", "=", NullOK(Param(1)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, New String() {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", New Object() {"var_modid", "=", NullOK(Param(1)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", New Object() {"var_modid", "=", NullOK(Param(1)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, New String() {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, New Object() {"var_modid", "=", Param(1)}, Nothing, Nothing)(0)(0)
                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", Param(1), "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select
                ' Deleting and then reinserting replaces every line, and int_sortor is renumbered
                ' from grid position.
                DeleteTable("dorvolio_sys_sign", New Object() {"var_id", "=", NullOK(Param(1)), "AND", "int_line", "=", MAX_LINE})
                DGV.EndEdit()
                Call (From r As DataGridViewRow In DGV.Rows).ToList.ForEach(Sub(r)
                                                                           ' The cells are written in the table's column order:
                                                                           ' text 1, text 2 and employee from cells 1 to 3,
                                                                           ' then the flags from cells 0, 4, 5 and 6.
                                                                           Ds.Tables(0).Rows.Add(NullOK(Param(1)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value))
                                                                       End Sub)
                Dim CB As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        ' Every branch that did not exit early closes the form, Print included.
        Me.Close()
    End Sub

    Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' With no current cell this throws, and the error is reported below.
            Dim R As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' The button's Tag names the column being edited; only the employee column opens a
            ' picker.
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using Dia As New DIALOG
                    With Dia
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(R.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim RR As DataGridViewRow = .dgv.SelectedRows(0)
                            R.Cells("Employee ID").Value = RR.Cells(0).Value
                        End If
                    End With
                    End Using
            End Select
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub

    Sub C_HEADER_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only changes the user makes react; values set by MyRefreshProfilePrinting do not
        ' re-enter here.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Sub K_LOGO_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then
            MyVisible()
        End If
    End Sub

    Sub B_LOGO_Click(sender As System.Object, e As System.EventArgs) Handles B_LOGO.Click
        Dim OPF As New OpenFileDialog
        OPF.Title = "Print Chosen Logo"
        OPF.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|" & _
                     "Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
        If OPF.ShowDialog() = Windows.Forms.DialogResult.OK Then
            T_LOGO.Text = OPF.FileName
        End If
    End Sub

    Sub DGV_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Edits go straight to dorvolio_sys_sign so the preview prints them. EditMode marks that the
        ' stored lines must be restored later.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' The row is keyed by the template line in hidden cell 7 and by row position + 1,
            ' which works only while the grid order matches the stored int_sortor.
            UpdateTable("dorvolio_sys_sign", New Object() {"var_id", "=", Param(1), "AND", "int_line", "=", R.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1},
                        "var_desc1", NullOK(R.Cells(1).Value), "var_desc2", NullOK(R.Cells(2).Value),
                        "var_empid", NullOK(R.Cells(3).Value),
                        "tin_per1", ToBoolean(R.Cells(4).Value), "tin_per2", ToBoolean(R.Cells(5).Value), "tin_per3", ToBoolean(R.Cells(6).Value), "tin_display", ToBoolean(R.Cells(0).Value))
            EditMode = True
        End If
    End Sub

    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
        ' Checkbox cells commit only on EndEdit, so this makes DGV_CellValueChanged fire at the
        ' click itself.
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                Case 0, 4, 5, 6
                    DGV.EndEdit()
            End Select
        End If
    End Sub

    Sub RPT_CB_CAR_FormClosing(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing without printing restores the lines at once; after printing,
        ' Delegate_MyResetSignature does it.
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub

    Sub Delegate_MyResetSignature(sender As Object, e As System.EventArgs)
        If EditMode And PrintMode Then
            Dim CRV As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            ' Cursor changes can repeat, but clearing EditMode makes the restore run once.
            If CRV.Cursor <> Cursors.WaitCursor Then
                MyResetSignature()
                EditMode = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' In Simple style nothing is restored, because grid edits were never written there.
    ''' </summary>
    Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
        Else
            DGV.EndEdit()
            ' Every grid row shares one template line, so the first row's cell 7 gives it.
            Dim CellResetSign As DataGridViewCell = (From R As DataGridViewRow In DGV.Rows Select R.Cells(7)).FirstOrDefault
            If Not IsNothing(CellResetSign) Then
                Dim I As Integer = 0
                ' The source is DTS.Tables(1) as loaded, not the edited grid, numbered 1..n to
                ' match int_sortor.
                Call (From r1 As DataRow In DTS.Tables(1).Rows Where ToDouble(r1(7), 0) = ToDouble(CellResetSign.Value, 0)).ToList.ForEach(Sub(r1)
                                                                                                                                        I += 1
                                                                                                                                        Ds.Tables(0).Rows.Add(NullOK(Param(1)), ToDouble(CellResetSign.Value, 0), I, NullOK(r1(1)), NullOK(r1(2)), NullOK(r1(3)), ToBoolean(r1(0)), ToBoolean(r1(4)), ToBoolean(r1(5)), ToBoolean(r1(6)))
                                                                                                                                    End Sub)
                ' AcceptChanges followed by SetModified makes Update send each row as an update of
                ' the existing record rather than an insert.
                Ds.Tables(0).AcceptChanges()
                Call (From r As DataRow In Ds.Tables(0).Rows).ToList.ForEach(Sub(r) r.SetModified())
                Dim CB As New MySqlCommandBuilder(Da(0))
                ' A row that fails to update does not stop the remaining rows.
                Da(0).ContinueUpdateOnError = True
                Da(0).Update(Ds.Tables(0))
            End If
        End If
    End Sub
End Class
