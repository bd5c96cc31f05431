' Lets the user pick a saved print template for a module, restores its options into the form,
' edits the signature lines in the grid, and then either saves the template or opens the report in
' a CrystalView window. Form_Load fills DTS from a stored procedure: its first table holds the
' templates and its second holds the signature lines. MyRefreshProfilePrinting then copies the
' chosen template into the controls and the grid. MyCondition and MyRefreshProfilePrinting share
' one pipe-separated layout, so a control added to one must be added at the same position in the
' other. Grid edits set EditMode, and PrintMode decides whether MyResetSignature runs from the
' close event or from the report viewer.
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
''' <summary>
''' Options window for the customer statement. Signature edits are written to dorvolio_sys_sign as soon
''' as they are made, and the original rows are written back after the preview has rendered or when
''' the window closes.
''' </summary>
Public Class RPT_CS
    ''' <summary>
    ''' Param(0) and Param(1) go straight to the report as its first and fourth values; Param(2) is
    ''' the module id that keys templates, signature rows and the report file name.
    ''' </summary>
    Property Param As List(Of Object)
    Property UserID As String
    Property RoleID As String
    ''' <summary>
    ''' Line number of the template being saved, taken from C_PRO_PRINT.Tag on edit or from the next
    ''' free line on add, and used as int_line for the signature rows written afterwards.
    ''' </summary>
    Property MAX_LINE As Integer
    WithEvents BTN_GRID As Button
    ''' <summary>
    ''' Filled only in Form_Load and not reloaded after grid edits, so its second table keeps the
    ''' values MyResetSignature writes back.
    ''' </summary>
    Dim DTS As DataSet 'TABLE
    ''' <summary>
    ''' Ds.Tables(0) is a staging table: rows are added to it and pushed through Da(0).Update, never
    ''' read back for display.
    ''' </summary>
    Dim Da() As MySqlDataAdapter : Dim Ds As DataSet 'SIGNATURE
    ''' <summary>
    ''' EditMode records that a grid edit reached the database and still needs undoing; PrintMode
    ''' hands that undo from the close event to the report viewer.
    ''' </summary>
    Dim EditMode As Boolean : Dim PrintMode As Boolean

    Public Sub New()
        InitializeComponent() : CustomClass.CustomModule.MyIcon(Me)
        ' Button hosted in the grid; its Tag names the column it serves and is checked in
        ' BTN_GRID_Click.
        BTN_GRID = DGV.att_Button 'SIGNATURE
        Param = New List(Of Object) 'LIST PARAMETER
        ' The three-column condition is the key of a signature row, the same key
        ' DGV_CellValueChanged uses for its updates.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub
    ''' <summary>
    ''' Only header styles 0 and 2 offer a logo; the path box and browse button also need the logo
    ''' box checked, and all three are hidden for other headers whatever K_LOGO holds.
    ''' </summary>
    Sub MyVisible()
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            If K_LOGO.Checked = True Then
                CustomClass.CustomModule.VisibleCtrl(True, T_LOGO, B_LOGO)
            Else
                CustomClass.CustomModule.VisibleCtrl(False, T_LOGO, B_LOGO)
            End If
        Else
            CustomClass.CustomModule.VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End If
    End Sub
    ''' <summary>
    ''' Builds the string stored as var_desc, with ten fields in the order of _Ctrl in
    ''' MyRefreshProfilePrinting, which reads them back by position. For example, tab 0, header 2,
    ''' range 3, symbol on, include off, period on, as-of off, logo on with path C:\l.png and no
    ''' custom report gives 0|2|3|1|0|1|0|1|C:\l.png|-1.
    ''' </summary>
    Function MyCondition() As String
        MyCondition = Me.TC.SelectedIndex & "|" & Me.C_HEADER.SelectedIndex & "|" & Me.C_RANGE.SelectedIndex _
                         & "|" & If(Me.K_SYMBOL.Checked = True, 1, 0) & "|" & If(Me.K_INCLUDE.Checked = True, 1, 0) _
                         & "|" & If(Me.R_PERIOD.Checked = True, 1, 0) & "|" & If(Me.R_ASOF.Checked = True, 1, 0) _
                         & "|" & If(Me.K_LOGO.Checked = True, 1, 0) & "|" & Me.T_LOGO.Text.Trim() _
                         & "|" & Me.C_REP.SelectedIndex
    End Function
    ''' <summary>
    ''' Called with False on load to pick the default template and with True after the user picks
    ''' one; it applies the template's stored options and then fills the grid with its signature
    ''' lines.
    ''' </summary>
    Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' When the tag is ADD, no template is bound or applied and only the grid is filled
            ' below.
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then Me.C_PRO_PRINT.Text = ""
                Me.C_PRO_PRINT.ValueMember = "int_line"
                Me.C_PRO_PRINT.DisplayMember = "var_name"
                Me.C_PRO_PRINT.DataSource = DTS.Tables(0)
                Dim _Ctrl() As Control = {TC, C_HEADER, C_RANGE, K_SYMBOL, K_INCLUDE, R_PERIOD, R_ASOF, K_LOGO, T_LOGO, C_REP}
                ' A Simple drop-down style marks editing of one template whose line number is held
                ' in C_PRO_PRINT.Tag; that template is applied without the permission and focus
                ' checks of the other branch.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then 'ADD NEW
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim Dr As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where CustomClass.CustomModule.NullOK(r1("int_line")) = CustomClass.CustomModule.NullOK(Me.C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault
                    ' Each field goes to the control at the same position; "1" and "0" become
                    ' Checked through the Visual Basic string-to-Boolean conversion, and indexes
                    ' through string-to-integer conversion.
                    Dim Fields() As String = CustomClass.CustomModule.NullOK(Dr("var_desc")).Split("|")
                    For i As Integer = 0 To Fields.Length - 1
                        If TypeOf _Ctrl(i) Is TabControl Then
                            TryCast(_Ctrl(i), TabControl).SelectedIndex = Fields(i)
                        ElseIf TypeOf _Ctrl(i) Is ComboBox Then
                            TryCast(_Ctrl(i), ComboBox).SelectedIndex = Fields(i)
                        ElseIf TypeOf _Ctrl(i) Is CheckBox Then
                            TryCast(_Ctrl(i), CheckBox).Checked = Fields(i)
                        ElseIf TypeOf _Ctrl(i) Is TextBox Then
                            TryCast(_Ctrl(i), TextBox).Text = Fields(i)
                        End If
                    Next
                    ' tin_per2 sets this box here and, in the other branch, also decides whether
                    ' the option tabs can be changed.
                    K_PRO_PRINT.Checked = CustomClass.CustomModule.ToBoolean(Dr("tin_per2"))
                    ' Runs after the fields are set because the restored header and logo box
                    ' decide which logo controls show.
                    MyVisible()
                Else
                    ' The template list is usable only if at least one template has tin_per1 set
                    ' to 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_per1") = 1).FirstOrDefault)
                    ' On first load the row flagged tin_focus is the default template.
                    Dim Dr As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_focus") = 1).FirstOrDefault
                    Dim Fields() As String = Nothing
                    ' With no default and no user choice, the selection is cleared and the option
                    ' tabs are locked.
                    If IsNothing(Dr) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    Else
                        If SelectedValueChanged = False Then
                            C_PRO_PRINT.SelectedValue = Dr("int_line")
                        Else
                            ' After a user choice the row is found by the selected line instead of
                            ' the focus flag; if none matches, the controls keep their current
                            ' values.
                            Dr = (From r1 As DataRow In DTS.Tables(0).Rows Where CustomClass.CustomModule.NullOK(r1("int_line")) = CustomClass.CustomModule.NullOK(Me.C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If
                        If Not IsNothing(Dr) Then
                            TC.Enabled = CustomClass.CustomModule.ToBoolean(Dr("tin_per2"))
                            Fields = CustomClass.CustomModule.NullOK(Dr("var_desc")).Split("|")
                            For i As Integer = 0 To Fields.Length - 1
                                If TypeOf _Ctrl(i) Is TabControl Then
                                    TryCast(_Ctrl(i), TabControl).SelectedIndex = Fields(i)
                                ElseIf TypeOf _Ctrl(i) Is ComboBox Then
                                    TryCast(_Ctrl(i), ComboBox).SelectedIndex = Fields(i)
                                ElseIf TypeOf _Ctrl(i) Is CheckBox Then
                                    TryCast(_Ctrl(i), CheckBox).Checked = Fields(i)
                                ElseIf TypeOf _Ctrl(i) Is TextBox Then
                                    TryCast(_Ctrl(i), TextBox).Text = Fields(i)
                                End If
                            Next
                            K_PRO_PRINT.Checked = CustomClass.CustomModule.ToBoolean(Dr("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If
            ' Grid rows are copied from table 1 by their full ItemArray, so grid columns follow
            ' that table's column order, with the line number in cell 7.
            DGV.Rows.Clear()
            Call (From r As DataRow In DTS.Tables(1).Rows Where CustomClass.CustomModule.ToDouble(r("int_line"), 0) = CustomClass.CustomModule.ToDouble(Me.C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1 As DataRow) DGV.Rows.Add(r1.ItemArray))
            ' A template without its own signature lines falls back to the line-0 rows; selecting
            ' template 3 with no line-3 rows shows them, and because cell 7 then holds 0, edits go
            ' to the line-0 rows.
            If DGV.RowCount = 0 Then Call (From r As DataRow In DTS.Tables(1).Rows Where CustomClass.CustomModule.ToDouble(r("int_line"), 0) = 0).ToList.ForEach(Sub(r1 As DataRow) DGV.Rows.Add(r1.ItemArray))
        Catch ex As Exception
            ' A failure is shown as a message, and controls set before it keep their new values.
            CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Custom, CustomClass.CustomModule.MSG_KEY.Custom, ex.Message)
        End Try
    End Sub
    Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Range types are loaded before the template is applied, since a template restores C_RANGE
        ' by index.
        CustomClass.CustomModule.LoadSysType("POST", {Me.C_RANGE}, {"DATE_RANGE"})
        Me.Top = 0
        'SIGNATURE
        CustomClass.CustomModule.GridProperty("SIGNATURE", "RPT", DGV)
        Me.DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Sorting is off because each signature line's database key is its grid position plus one,
        ' both in DGV_CellValueChanged and on Save; a re-sorted grid would write to the wrong
        ' rows.
        Call (From c As DataGridViewColumn In DGV.Columns).ToList.ForEach(Sub(c As DataGridViewColumn) c.SortMode = DataGridViewColumnSortMode.NotSortable)
        'CUSTOM REPORT
        If Not CustomClass.CustomModule.Custom_Client = "" Then
            Dim DTB As DataTable = CustomClass.CustomModule.GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", _
                                                                 New Object() {"T1.var_cusid", "=", CustomClass.CustomModule.Custom_Client, "AND", _
                                                                 "T1.var_modid", "=", Me.Param(2)}, Nothing, Nothing)
            Me.C_REP.ValueMember = "var_id"
            Me.C_REP.DisplayMember = "var_name"
            Me.C_REP.DataSource = DTB
        End If
        DTS = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", _
                                                     "P1", CustomClass.CustomModule.NullOK(Me.Param(2)), _
                                                     "P2", Me.RoleID, _
                                                     "P3", CustomClass.CustomModule.UID, "P4", Me.Tag)
        ' Must follow the DTS load because it reads both of its tables.
        MyRefreshProfilePrinting(False)
        If CustomClass.CustomModule.Custom_Client = "" Then Me.TC.TabPages.RemoveAt(1)
        ' Runs after the template is applied so the From and To dates follow the restored date
        ' range.
        CustomClass.CustomModule.LoadSysDateRange(Me.C_RANGE, Me.D_F, Me.D_T)
        ' The radio handler reacts only to focused changes, so an as-of option restored from a
        ' template is handled here once.
        If Me.R_ASOF.Checked = True Then K_INCLUDE.Enabled = False
    End Sub
    ''' <summary>
    ''' Print and a successful Save end in Close; a blank or duplicate name, or the custom tab with
    ''' no report chosen, returns early and keeps the window open.
    ''' </summary>
    Sub Menu_Click(sender As Object, e As EventArgs) Handles M_CLOSE.Click, M_PRINT.Click, M_SAVE.Click
        If sender Is M_PRINT Then
            ' Commits a pending cell edit so CellValueChanged writes it to the database before the
            ' report reads the signatures.
            Me.DGV.EndEdit()
            Dim RV As CrystalView = New CrystalView
            With RV
                .Name = Me.Name
                If TC.SelectedTab Is TP1 Then
                    ' Example: a Param(2) of "AR-01" gives File\RPT\DORVOLIO_AR_01.RPT.
                    .RepPath = Application.StartupPath & "\File\RPT\" & "DORVOLIO_" & Me.Param(2).ToString().Replace("-", "_") & ".RPT"
                ElseIf Me.C_REP.SelectedIndex <> -1 Then
                    ' The custom report's file name is the var_id of the selected entry.
                    .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & Me.C_REP.SelectedValue
                Else
                    Exit Sub
                End If
                ' The twelve values are added in the order the viewer passes them to the report,
                ' so inserting one shifts every value after it.
                .Value.Add(Me.Param(0))
                .Value.Add(Me.C_HEADER.SelectedIndex)
                .Value.Add(If(Me.K_LOGO.Checked = True, Me.T_LOGO.Text.Trim(), ""))
                .Value.Add(Me.Param(1))
                .Value.Add(Me.D_STATEMENT.Value.Date)
                ' Boolean options are sent as 0 or 1.
                .Value.Add(System.Convert.ToInt16(Me.R_PERIOD.Checked))
                .Value.Add(Me.C_RANGE.Text.Trim)
                .Value.Add(Me.D_F.Value.Date)
                .Value.Add(Me.D_T.Value.Date)
                .Value.Add(System.Convert.ToInt16(Me.K_INCLUDE.Checked))
                .Value.Add(System.Convert.ToInt16(Me.K_SYMBOL.Checked))
                ' The last value is the selected template line, the same int_line under which the
                ' grid's signature rows were loaded and edited.
                .Value.Add(CustomClass.CustomModule.NullOK(Me.C_PRO_PRINT.SelectedValue))
                .MdiParent = CustomClass.CustomModule.F
                .BringToFront()
                .Show()
                ' With PrintMode set, the Close at the end of this handler leaves the edited rows
                ' in place, and the viewer's cursor handler restores them after rendering.
                Me.PrintMode = True
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Save acts only while a template is being edited; otherwise the click just closes the
            ' window.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If Me.C_PRO_PRINT.Text.Trim() = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, CustomClass.CustomModule.AppMsg)
                    ' DialogResult None keeps the dialog open after the handler returns.
                    Me.C_PRO_PRINT.Focus() : DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                End If
                Select Case Me.Tag
                    Case "EDIT"
                        ' On edit the duplicate-name check skips the template's own line, so
                        ' keeping its name is allowed.
                        If CustomClass.CustomModule.Exist("dorvolio_sys_pro_pri_2", "var_modid", New Object() {"var_modid", "=", CustomClass.CustomModule.NullOK(Me.Param(2)), _
                                            "AND", "int_line", "<>", Me.C_PRO_PRINT.Tag, "AND", "var_name", "=", Me.C_PRO_PRINT.Text.Trim}, _
                                            {"template name", Me.C_PRO_PRINT.Text.Trim}, True) = True Then
                            DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        End If
                        Me.MAX_LINE = CustomClass.CustomModule.ToDouble(Me.C_PRO_PRINT.Tag, 0)
                        CustomClass.CustomModule.UpdateTable("dorvolio_sys_pro_pri_2", New Object() {"var_modid", "=", CustomClass.CustomModule.NullOK(Me.Param(2)), "AND", _
                                                             "int_line", "=", Me.C_PRO_PRINT.Tag}, _
                                                             New Object() {"var_name", Me.C_PRO_PRINT.Text.Trim, _
                                                             "var_desc", MyCondition(), "tin_per", If(Me.K_PRO_PRINT.Checked = True, 1, 0)})
                    Case Else
                        If CustomClass.CustomModule.Exist("dorvolio_sys_pro_pri_2", "var_modid", New Object() {"var_modid", "=", CustomClass.CustomModule.NullOK(Me.Param(2)), _
                                            "AND", "var_name", "=", Me.C_PRO_PRINT.Text.Trim}, {"template name", Me.C_PRO_PRINT.Text.Trim}, True) = True Then
                            DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        Else
                            Me.MAX_LINE = CType(CustomClass.CustomModule.GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, _
                                                New Object() {"var_modid", "=", Me.Param(2)}, Nothing, Nothing).AsEnumerable()(0)(0), Integer)
                            CustomClass.CustomModule.InsertTable("dorvolio_sys_pro_pri_2", "int_line", Me.MAX_LINE, "var_modid", Me.Param(2), _
                                                                 "var_name", Me.C_PRO_PRINT.Text.Trim, _
                                                                 "var_desc", MyCondition(), "tin_per", If(Me.K_PRO_PRINT.Checked = True, 1, 0))
                        End If
                End Select
                ' The template's signature rows are deleted and then reinserted from the grid, so
                ' removed or reordered lines leave no stale rows.
                CustomClass.CustomModule.DeleteTable("dorvolio_sys_sign", "var_id", "=", CustomClass.CustomModule.NullOK(Me.Param(2)), "AND", "int_line", "=", Me.MAX_LINE)
                DGV.EndEdit()
                Call (From r As DataGridViewRow In Me.DGV.Rows).ToList.ForEach(Sub(r As DataGridViewRow)
                                                                              ' The sort order is the grid position plus one, and
                                                                              ' the cells follow the same column mapping
                                                                              ' DGV_CellValueChanged uses.
                                                                              Ds.Tables(0).Rows.Add(CustomClass.CustomModule.NullOK(Me.Param(2)), Me.MAX_LINE, r.Index + 1, CustomClass.CustomModule.NullOK(r.Cells(1).Value), CustomClass.CustomModule.NullOK(r.Cells(2).Value), CustomClass.CustomModule.NullOK(r.Cells(3).Value), CustomClass.CustomModule.ToBoolean(r.Cells(0).Value), CustomClass.CustomModule.ToBoolean(r.Cells(4).Value), CustomClass.CustomModule.ToBoolean(r.Cells(5).Value), CustomClass.CustomModule.ToBoolean(r.Cells(6).Value))
                                                                          End Sub)
                ' The command builder supplies the insert command that Update needs for the newly
                ' added rows.
                Dim CMB As MySqlCommandBuilder = New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0)) : DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        Me.Close()
    End Sub
    Sub R_PERIOD_CheckedChanged(sender As Object, e As EventArgs) Handles R_PERIOD.CheckedChanged, R_ASOF.CheckedChanged
        ' Only user clicks change K_INCLUDE; changes made while a template is applied are ignored.
        If sender.Focused Then
            If sender Is R_PERIOD Then
                K_INCLUDE.Enabled = True
            ElseIf sender Is R_ASOF Then
                K_INCLUDE.Enabled = False
            End If
        End If
    End Sub
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click 'SIGNATURE
        Try
            ' The button acts on the row of the current cell.
            Dim Dr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using DIALOG As New CustomClass.DIALOG
                    With DIALOG
                        .UserLinkEmployee = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The dialog is seeded with the current employee id and a fixed "TRUE"
                        ' argument for the procedure.
                        .Pro_Param.Add(Dr.Cells("Employee ID").Value) : .Pro_Param.Add("TRUE")
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim Dr1 As DataGridViewRow = .dgv.SelectedRows(0)
                            ' Setting the cell raises CellValueChanged, which writes the new id to
                            ' the database unless a template is being edited.
                            Dr.Cells("Employee ID").Value = Dr1.Cells(0).Value 'Set dialog selection to the grid
                        End If
                    End With
                    End Using
            End Select
            DGV.EndEdit() : DGV.Select()
        Catch ex As Exception
            CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Custom, CustomClass.CustomModule.MSG_KEY.Custom, ex.Message)
        End Try
    End Sub
    Sub C_HEADER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        C_HEADER.SelectedIndexChanged, C_RANGE.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' The focus check keeps the programmatic changes made by MyRefreshProfilePrinting from
        ' re-entering this handler.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            ElseIf sender Is C_RANGE Then
                CustomClass.CustomModule.LoadSysDateRange(Me.C_RANGE, Me.D_F, Me.D_T)
            Else
                If Me.EditMode Then MyResetSignature() : Me.EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub
    Sub K_LOGO_CheckedChanged(sender As Object, e As EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then MyVisible()
    End Sub
    Sub B_LOGO_Click(sender As Object, e As EventArgs) Handles B_LOGO.Click
        Dim Dialog As OpenFileDialog = New OpenFileDialog
        With Dialog
            .Title = "Print Chosen Logo" : .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            ' The chosen path is stored in the template string and sent to the report when the
            ' logo box is checked.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then T_LOGO.Text = .FileName
        End With
    End Sub
    Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Header cells report -1 and are skipped.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV.Rows(e.RowIndex)
                ' The row is keyed by module, the line in cell 7 and the grid position plus one;
                ' editing the third row of template 4 updates int_line 4, int_sortor 3.
                CustomClass.CustomModule.UpdateTable("dorvolio_sys_sign", New Object() {"var_id", "=", Me.Param(2), "AND", "int_line", "=", .Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1}, _
                                                     New Object() {"var_desc1", CustomClass.CustomModule.NullOK(.Cells(1).Value), _
                                                     "var_desc2", CustomClass.CustomModule.NullOK(.Cells(2).Value), _
                                                     "var_empid", CustomClass.CustomModule.NullOK(.Cells(3).Value), _
                                                     "tin_per1", CustomClass.CustomModule.ToBoolean(.Cells(4).Value), _
                                                     "tin_per2", CustomClass.CustomModule.ToBoolean(.Cells(5).Value), _
                                                     "tin_per3", CustomClass.CustomModule.ToBoolean(.Cells(6).Value), _
                                                     "tin_display", CustomClass.CustomModule.ToBoolean(.Cells(0).Value)})
                Me.EditMode = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' Columns 0, 4, 5 and 6 hold the Boolean flags, and ending the edit on click commits a toggled
    ''' check box at once, so CellValueChanged fires without leaving the cell.
    ''' </summary>
    Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
        If Not e.RowIndex = -1 Then
            Select Case e.ColumnIndex
                Case 0, 4, 5, 6 : Me.DGV.EndEdit()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' When a report was opened, the reset is left to the viewer handler because the report still
    ''' has to read the edited rows.
    ''' </summary>
    Sub RPT_CB_CAR_FormClosing(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If Me.EditMode = True And Me.PrintMode = False Then MyResetSignature()
    End Sub
    ''' <summary>
    ''' Attached to the viewer's CursorChanged in Menu_Click; a cursor other than the wait cursor is
    ''' taken as the end of rendering, and clearing EditMode stops later cursor changes from writing
    ''' again.
    ''' </summary>
    Sub Delegate_MyResetSignature(sender As Object, e As EventArgs)
        If Me.EditMode = True And Me.PrintMode = True Then
            Dim CRV As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            If CRV.Cursor <> Cursors.WaitCursor Then MyResetSignature() : Me.EditMode = False
        End If
    End Sub
    Sub MyResetSignature()
        ' In template edit mode grid edits wrote nothing to the database, so there is nothing to
        ' undo.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
        Else
            DGV.EndEdit()
            ' The line number comes from cell 7 of the first grid row; an empty grid means no
            ' reset.
            Dim KeyCell As DataGridViewCell = (From R As DataGridViewRow In Me.DGV.Rows Select R.Cells(7)).FirstOrDefault
            If Not IsNothing(KeyCell) Then
                Dim Sequence% = 0
                ' Rows come from DTS table 1, loaded before any edit, and are numbered 1, 2, 3 in
                ' table order, matching the grid positions they were shown at.
                Call (From r As DataRow In DTS.Tables(1).Rows Where CustomClass.CustomModule.ToDouble(r("int_line")) = CustomClass.CustomModule.ToDouble(KeyCell.Value)).ToList.ForEach(Sub(r1 As DataRow)
                                                                                                                                                                                     Sequence = Sequence + 1
                                                                                                                                                                                     ' Item positions 0 to 6 match the grid cells, so
                                                                                                                                                                                     ' position 0 is the display flag and positions 1 to
                                                                                                                                                                                     ' 3 are the text columns.
                                                                                                                                                                                     Ds.Tables(0).Rows.Add(CustomClass.CustomModule.NullOK(Me.Param(2)), CustomClass.CustomModule.ToDouble(KeyCell.Value), Sequence, CustomClass.CustomModule.NullOK(r1(1)), CustomClass.CustomModule.NullOK(r1(2)), CustomClass.CustomModule.NullOK(r1(3)), CustomClass.CustomModule.ToBoolean(r1(0)), CustomClass.CustomModule.ToBoolean(r1(4)), CustomClass.CustomModule.ToBoolean(r1(5)), CustomClass.CustomModule.ToBoolean(r1(6)))
                                                                                                                                                                                 End Sub)
                ' AcceptChanges followed by SetModified turns the added rows into modified ones,
                ' so Update issues updates against existing keys instead of inserts.
                Ds.Tables(0).AcceptChanges() : Call (From r As DataRow In Ds.Tables(0).Rows).ToList.ForEach(Sub(r As DataRow) r.SetModified())
                ' ContinueUpdateOnError lets the remaining rows be written if one of them fails.
                Dim CMB As MySqlCommandBuilder = New MySqlCommandBuilder(Da(0)) : Da(0).ContinueUpdateOnError = True : Da(0).Update(Ds.Tables(0))
            End If
        End If
    End Sub
End Class
