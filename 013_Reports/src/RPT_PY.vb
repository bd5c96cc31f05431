' Runs a print-options form for payment reports. It picks a Crystal report file from the chosen
' paper size, document type and payment kind, passes the chosen options to a CrystalView window,
' and stores named print templates. Form_Load fills DTS from a stored procedure: table 0 holds
' templates and table 1 holds signature lines. MyRefreshProfilePrinting then applies a template's
' pipe-joined settings to the controls and fills SignatureGrid. Outside template editing,
' signature edits go to dorvolio_sys_sign at once and MyResetSignature later writes the loaded
' values back. In template editing, Save stores the MyCondition string and replaces the template's
' signature rows through Da/Ds.
Imports MySql.Data.MySqlClient
Imports CustomClass
Public Class RPT_PY

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call MyIcon(Me)
        ' The grid's lookup button; BTN_GRID_Click uses its Tag to decide which lookup dialog to
        ' open.
        BTN_GRID = SignatureGrid.att_Button
        Param = New List(Of Object)

        ' These three columns form the key the adapter uses to match dorvolio_sys_sign rows.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub
    ''' <summary>
    ''' Shows the logo checkbox only for header choices 0 and 2, and shows the path box and browse
    ''' button only when that checkbox is ticked; header 1 hides all three.
    ''' </summary>
    Sub MyVisible()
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
    ''' Builds the template settings string saved as var_desc, in the same 12-field order as the
    ''' Controls array in MyRefreshProfilePrinting. Example: tab 0, paper 1, header 2, type 0, only
    ''' zero ticked, no logo path, no custom report gives "0|1|2|0|1|0|0|0|0|0||-1".
    ''' </summary>
    Function MyCondition() As String
        Return MainTabs.SelectedIndex & "|" & C_PAPER.SelectedIndex & "|" & C_HEADER.SelectedIndex & "|" & C_TYPE.SelectedIndex & "|" & If(K_ZERO.Checked, 1, 0) & "|" & If(K_AUTO.Checked, 1, 0) & "|" & If(K_FUN_CUR.Checked, 1, 0) & "|" & If(K_SYMBOL.Checked, 1, 0) & "|" & If(K_STATUS.Checked, 1, 0) & "|" & If(K_LOGO.Checked, 1, 0) & "|" & T_LOGO.Text.Trim & "|" & ReportNameBox.SelectedIndex
    End Function
    ''' <summary>
    ''' Binds the template list, applies a template's saved settings to the controls and fills
    ''' SignatureGrid with that template's lines. SelectedValueChanged is True when the user picked
    ''' a template, so the current choice is kept rather than reset to the default one.
    ''' </summary>
    Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' In ADD mode the template list is not bound, so only the signature lines below are
            ' loaded.
            If Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)

                Dim Controls() As Control = {MainTabs, C_PAPER, C_HEADER, C_TYPE, K_ZERO, K_AUTO, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, ReportNameBox}
                ' Simple style means an existing template is being edited; its int_line is held in
                ' the combo's Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim ProfileRow As DataRow = (From r1 In DTS.Tables(0).Rows.Cast(Of DataRow)() Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) Select r1).FirstOrDefault

                    ' If no row matches, the exception is reported and the signature reload below
                    ' is skipped as well.
                    Dim S() As String = NullOK(ProfileRow.Item("var_desc")).Split("|")
                    ' Field i of the settings string goes to control i, so this order must match
                    ' MyCondition. String values are converted implicitly: "1"/"0" become checked
                    ' states and numbers become indexes.
                    For i As Integer = 0 To S.Length - 1
                        If TypeOf Controls(i) Is TabControl Then
                            CType(Controls(i), TabControl).SelectedIndex = S(i)
                        ElseIf TypeOf Controls(i) Is ComboBox Then
                            CType(Controls(i), ComboBox).SelectedIndex = S(i)
                        ElseIf TypeOf Controls(i) Is CheckBox Then
                            CType(Controls(i), CheckBox).Checked = CBool(S(i))
                        ElseIf TypeOf Controls(i) Is TextBox Then
                            CType(Controls(i), TextBox).Text = S(i)
                        End If
                    Next i
                    K_PRO_PRINT.Checked = ToBoolean(ProfileRow.Item("tin_per2"))
                    MyVisible()
                Else
                    ' The template picker is usable only if at least one template row has tin_per1
                    ' set to 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 In DTS.Tables(0).Rows.Cast(Of DataRow)() Where r1.Item("tin_per1") = 1).FirstOrDefault)
                    ' The row with tin_focus = 1 is the default template chosen on first load.
                    Dim R1Enable As DataRow = (From r1 In DTS.Tables(0).Rows.Cast(Of DataRow)() Where r1.Item("tin_focus") = 1).FirstOrDefault
                    ' With no default template, nothing is selected and the settings tabs are
                    ' locked.
                    If IsNothing(R1Enable) And Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = -1
                        MainTabs.Enabled = False
                    ElseIf Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = R1Enable.Item("int_line")
                    Else
                        R1Enable = (From r1 In DTS.Tables(0).Rows.Cast(Of DataRow)() Where NullOK(r1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                    End If
                    If Not IsNothing(R1Enable) Then
                        ' tin_per2 on the chosen template decides whether its settings may be
                        ' changed on this form.
                        MainTabs.Enabled = ToBoolean(R1Enable.Item("tin_per2"))
                        Dim S() As String = NullOK(R1Enable.Item("var_desc")).Split("|")
                        For i As Integer = 0 To S.Length - 1
                            If TypeOf Controls(i) Is TabControl Then
                                CType(Controls(i), TabControl).SelectedIndex = S(i)
                            ElseIf TypeOf Controls(i) Is ComboBox Then
                                CType(Controls(i), ComboBox).SelectedIndex = S(i)
                            ElseIf TypeOf Controls(i) Is CheckBox Then
                                CType(Controls(i), CheckBox).Checked = CBool(S(i))
                            ElseIf TypeOf Controls(i) Is TextBox Then
                                CType(Controls(i), TextBox).Text = S(i)
                            End If
                        Next i
                        K_PRO_PRINT.Checked = ToBoolean(R1Enable.Item("tin_per2"))
                        MyVisible()
                    End If
                End If
            End If
            ' Loads the signature lines whose int_line equals the selected template. If there are
            ' none, the lines stored under int_line 0 are shown instead. A missing selection
            ' converts to 0 and so matches those shared lines directly.
            SignatureGrid.Rows.Clear()
            DTS.Tables(1).Rows.Cast(Of DataRow)().Where(Function(r1) ToDouble(r1.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
            If SignatureGrid.RowCount = 0 Then
                DTS.Tables(1).Rows.Cast(Of DataRow)().Where(Function(r1) ToDouble(r1.Item("int_line"), 0) = 0).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Desc, ex.Message)
        End Try
    End Sub
    Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        '*** Load the main column lines
        GridProperty("SIGNATURE", "RPT", SignatureGrid)
        ' Only the two description columns stretch; the other columns keep their set widths.
        SignatureGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SignatureGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Sorting is turned off because other code treats a row's position plus 1 as its
        ' int_sortor key, so reordered rows would update the wrong database rows.
        SignatureGrid.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        If Custom_Client <> "" Then
            ' Custom reports are listed for this client and for the module id in Param(3); the
            ' selected value is the report file name used when printing.
            Dim dt As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(3)})
            ReportNameBox.ValueMember = "var_id"
            ReportNameBox.DisplayMember = "var_name"
            ReportNameBox.DataSource = dt
        End If
        If Param(3) = "AR-PY" Then
            C_TYPE.Items(0) = "Receipt Voucher"
            C_TYPE.Items(1) = "Official Receipt"
        End If
        ' DTS is loaded before the refresh call, which reads both of its tables.
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Param(3)), "P2", RoleID, "P3", UID, "P4", Tag)
        MyRefreshProfilePrinting(False)
        ' Without a custom client, the second tab, holding the custom report list, is removed.
        If Custom_Client = "" Then MainTabs.TabPages.RemoveAt(1)
    End Sub

    ''' <summary>
    ''' Print and Save both end by closing the form unless they exit early. Close does the same.
    ''' </summary>
    Sub Menu_Click(sender As System.Object, e As System.EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            SignatureGrid.EndEdit()
            ' With this option ticked, Param(4) is replaced by the id of the default currency
            ' before it is passed to the report.
            If K_FUN_CUR.Checked Then
                Dim dt As DataTable = GetTable("dorvolio_mt_cur", "var_id", , {"tin_default", "=", 1})
                If dt.Rows.Count > 0 Then Param(4) = dt.Rows(0).Item(0)
            End If

            Dim frm As New CrystalView
            With frm
                .Name = Me.Name : If MainTabs.SelectedTab Is StandardTab Then
                    ' An unselected type (-1) is clamped to 0, so the payment report is used.
                    Select Case Math.Max(C_TYPE.SelectedIndex, 0)
                        Case 0 '//Payment
                            ' Invoice-linked payments use the _IN layouts; every other Param(1)
                            ' value uses the _GL layouts.
                            If LCase(Param.Item(1)) = "apply to purchase invoice" Or LCase(Param.Item(1)) = "apply to sale invoice" Then
                                .RepPath = Application.StartupPath + "\File\RPT\DORVOLIO_PY_IN.RPT"
                            Else
                                .RepPath = Application.StartupPath + "\File\RPT\DORVOLIO_PY_GL.RPT"
                            End If
                        Case 1 '//Official
                            If LCase(Param.Item(1)) = "apply to purchase invoice" Or LCase(Param.Item(1)) = "apply to sale invoice" Then
                                .RepPath = Application.StartupPath + "\File\RPT\DORVOLIO_OP_IN.RPT"
                            Else
                                .RepPath = Application.StartupPath + "\File\RPT\DORVOLIO_OP_GL.RPT"
                            End If
                    End Select
                    If C_PAPER.SelectedIndex = 1 Then
                        ' Turns "DORVOLIO_PY_GL.RPT" into "DORVOLIO_PY_GL_A5.RPT" by cutting the 4-character
                        ' ".RPT" and appending "_A5.RPT".
                        .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                    End If
                Else
                    ' With no custom report chosen, the method returns without closing the form.
                    If ReportNameBox.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & ReportNameBox.SelectedValue
                    Else
                        Exit Sub
                    End If
                End If

                ' The report reads these values by position, so their order is fixed: document id,
                ' header, zero, auto, module, currency, logo path, symbol, status, then for custom
                ' reports two amount texts, then the template line.
                .Value.Add(Param(0))
                .Value.Add(Me.C_HEADER.SelectedIndex)
                .Value.Add(Convert.ToInt16(Me.K_ZERO.Checked))
                .Value.Add(Convert.ToInt16(Me.K_AUTO.Checked))
                .Value.Add(Param(3))
                .Value.Add(Param(4))
                .Value.Add(If(K_LOGO.Checked, Me.T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(Me.K_SYMBOL.Checked))
                .Value.Add(Convert.ToInt16(Me.K_STATUS.Checked))

                If MainTabs.SelectedTab Is CustomTab Then
                    ' For custom reports, the first detail row of the document gives the invoice
                    ' net and the paid amount. Both stay 0 when no row is found, and Param(5) is
                    ' the fallback for null values.
                    Dim dt As DataTable = GetTable("dorvolio_ar_py_det T1 LEFT JOIN dorvolio_ar_in T2 ON T1.var_docid = T2.var_id", "COALESCE(T2.dou_net, 0), COALESCE(T1.dou_amt, 0)", , {"T1.var_id", "=", Param.Item(0)})
                    Dim InvoiceNet, PaidAmount As Double
                    If dt.Rows.Count > 0 Then
                        InvoiceNet = ToDouble(dt.Rows(0).Item(0), Param.Item(5))
                        PaidAmount = ToDouble(dt.Rows(0).Item(1), Param.Item(5))
                    End If
                    ' Each amount is written out in Khmer words, wrapped in parentheses and
                    ' followed by a fixed Khmer suffix.
                    .Value.Add("(" & ToKhmerWord(InvoiceNet) & "ដុល្លារគត់)")
                    .Value.Add("(" & ToKhmerWord(PaidAmount) & "ដុល្លារគត់)")
                End If
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))

                .MdiParent = F
                .BringToFront()
                .Show()

                ' Marks that a report was opened. The form-closed handler then leaves the
                ' signature reset to the viewer's cursor handler, which runs after the report has
                ' read the edited lines.
                PrintMode = True
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Save does its work only when editing a template; otherwise it just closes the form.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    ' DialogResult None, together with Exit Sub, keeps the form open so the name
                    ' can be corrected.
                    MsgBox("The template name cannot be blank. Please specify a name.", vbExclamation + vbOKOnly, AppMsg) : C_PRO_PRINT.Focus() : DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Tag
                    Case "EDIT"
                        ' The duplicate-name check skips the template's own line, so keeping the
                        ' same name is allowed.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then DialogResult = Windows.Forms.DialogResult.None : Exit Sub
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", , {"var_modid", "=", Param(3)}).Rows(0).Item(0)
                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", Param(3), "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select

                ' Old signature rows are deleted and the grid is re-inserted in full, so removed
                ' rows disappear and sort orders are renumbered 1..n.
                DeleteTable("dorvolio_sys_sign", "var_id", "=", NullOK(Param(3)), "AND", "int_line", "=", MAX_LINE)
                SignatureGrid.EndEdit()
                ' Rows added here are in Added state, so the adapter update below inserts them.
                ' Grid columns map as 0 display, 1 and 2 descriptions, 3 employee id, 4 to 6
                ' flags.
                SignatureGrid.Rows.Cast(Of DataGridViewRow)().ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(NullOK(Param(3)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value)))

                ' The command builder supplies the insert and update commands that Da(0).Update
                ' needs.
                Dim cb As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        Me.Close()
    End Sub

    Public Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' Acts on the row of the current cell; if there is no current cell, the error is
            ' caught and reported.
            Dim R As DataGridViewRow = SignatureGrid.Rows(SignatureGrid.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using Frm As New DIALOG : With Frm
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(R.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' Takes the first column of the first selected dialog row as the new
                            ' cell value.
                            Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                            R.Cells("Employee ID").Value = Row.Cells(0).Value
                        End If
                    End With
                    End Using
                Case "Position Id"
                    Using Frm As New DIALOG : With Frm
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_POS"
                        .Pro_Param.Add(R.Cells("Position Id").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                            R.Cells("Position Id").Value = Row.Cells(0).Value
                        End If
                    End With
                    End Using
            End Select
            ' EndEdit commits the value, which raises CellValueChanged and writes the change to
            ' the database outside template editing.
            SignatureGrid.EndEdit() : SignatureGrid.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Desc, ex.Message)
        End Try
    End Sub

    Sub C_HEADER_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only changes made by the user react. Changes made in code, for example by
        ' MyRefreshProfilePrinting setting indexes, do not trigger this handler again.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                ' The lines edited on the template left are put back before the next one loads.
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Sub K_LOGO_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then MyVisible()
    End Sub

    Sub B_LOGO_Click(sender As System.Object, e As System.EventArgs) Handles B_LOGO.Click
        Dim O As New OpenFileDialog
        O.Title = "Print Chosen Logo"
        O.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
        If O.ShowDialog = Windows.Forms.DialogResult.OK Then
            T_LOGO.Text = O.FileName
        End If
    End Sub

#Region "generate code"

    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    Public Property MAX_LINE() As Integer
#End Region

    ''' <summary>
    ''' DTS table 0 holds templates and table 1 holds signature lines; its column order matches the
    ''' grid's, so ItemArray rows can be added to the grid directly.
    ''' </summary>
    Dim DTS As DataSet
    ''' <summary>
    ''' Da(0) and Ds.Tables(0) work on dorvolio_sys_sign, keyed on var_id, int_line and int_sortor
    ''' as set in the constructor.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet

    Private WithEvents BTN_GRID As Button

    ''' <summary>
    ''' EditMode means signature edits have been written to the database and still need undoing;
    ''' PrintMode means a report window has been opened from this form.
    ''' </summary>
    Dim EditMode, PrintMode As Boolean

    Sub DGV_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellValueChanged
        ' A template being edited keeps its signature lines until Save.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim R1 As DataGridViewRow = SignatureGrid.Rows(e.RowIndex)
            ' Every cell edit is written to dorvolio_sys_sign straight away, so the report sees the
            ' edited lines. MyResetSignature later puts back the values loaded into DTS. Cells(7)
            ' holds int_line, and the sort order is the row position plus 1.
            UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(3), "AND", "int_line", "=", R1.Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1}, "var_desc1", NullOK(R1.Cells(1).Value), "var_desc2", NullOK(R1.Cells(2).Value), "var_empid", NullOK(R1.Cells(3).Value), "tin_per1", ToBoolean(R1.Cells(4).Value), "tin_per2", ToBoolean(R1.Cells(5).Value), "tin_per3", ToBoolean(R1.Cells(6).Value), "tin_display", ToBoolean(R1.Cells(0).Value))
            EditMode = True
        End If
    End Sub
    Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellContentClick, SignatureGrid.CellContentDoubleClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                ' Checkbox columns commit on click, so CellValueChanged fires at once instead of
                ' when the cell loses focus.
                Case 0, 4, 5, 6 : SignatureGrid.EndEdit()
            End Select
        End If
    End Sub

    Sub RPT_CB_CAR_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' After printing, the reset waits for the report viewer, so it is skipped here.
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub

    ''' <summary>
    ''' Runs on cursor changes of the report viewer. When the cursor is not the wait cursor, the
    ''' report is taken as loaded, and the original signature values are restored once; EditMode is
    ''' cleared so later cursor changes do nothing.
    ''' </summary>
    Sub Delegate_MyResetSignature(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If EditMode And PrintMode Then
            Dim C As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
            If C.Cursor <> Cursors.WaitCursor Then
                MyResetSignature()
                EditMode = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the signature values loaded into DTS back over the rows changed by live edits, using
    ''' the int_line of the first grid row. An empty grid leaves the database untouched.
    ''' </summary>
    Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub
        SignatureGrid.EndEdit()
        Dim KeyCell As DataGridViewCell = (From WW In SignatureGrid.Rows.Cast(Of DataGridViewRow)() Select WW.Cells(7)).FirstOrDefault
        If Not IsNothing(KeyCell) Then
            Dim RowCounter As Integer = 0
            ' The matching loaded rows get sort orders 1, 2, 3 in their DTS order, matching the
            ' row-position keys used by the live edits.
            DTS.Tables(1).Rows.Cast(Of DataRow)().Where(Function(r) ToDouble(r.Item(7), 0) = ToDouble(KeyCell.Value, 0)).ToList.ForEach(Sub(r)
                                                                                                                                          RowCounter += 1
                                                                                                                                          Ds.Tables(0).Rows.Add(NullOK(Param(3)), ToDouble(KeyCell.Value, 0), RowCounter, NullOK(r.Item(1)), NullOK(r.Item(2)), NullOK(r.Item(3)), ToBoolean(r.Item(0)), ToBoolean(r.Item(4)), ToBoolean(r.Item(5)), ToBoolean(r.Item(6)))
                                                                                                                                      End Sub)
            ' AcceptChanges followed by SetModified turns every row into a Modified row, so the
            ' adapter issues UPDATE statements against the existing keys rather than INSERTs.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified())

            Dim cb As New MySqlCommandBuilder(Da(0))
            ' A failed row update does not stop the remaining rows from being written.
            Da(0).ContinueUpdateOnError = True
            Da(0).Update(Ds.Tables(0))
        End If
    End Sub
End Class
