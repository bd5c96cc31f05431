' Runs a print-options dialog for a job report. It loads saved print templates and their signature
' lines through a stored procedure, applies a chosen template's pipe-delimited settings to the
' option controls, and opens a CrystalView report window with values read from those controls.
' Signature grid edits are written to dorvolio_sys_sign as each cell changes. MyResetSignature
' later writes the load-time copy back, either when the form closes or, after printing, once the
' viewer leaves its wait cursor. When the template combo is a simple text box, Save instead writes
' the template to dorvolio_sys_pro_pri_2 and replaces its signature rows. MyCondition and
' MyRefreshProfilePrinting must keep the same ten-control order.
Imports CustomClass.CustomModule
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports CrystalDecisions.Windows.Forms

Public Class RPT_JC_JOB_TEM : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Filled in Form_Load. Tables(0) holds the templates (int_line, var_name, var_desc, tin_per1,
    ''' tin_per2, tin_focus). Tables(1) holds signature lines keyed by int_line; it fills the grid
    ''' and is the copy MyResetSignature restores from.
    ''' </summary>
    Dim DTS As DataSet
    ''' <summary>
    ''' Da(0) is the adapter over dorvolio_sys_sign paired with Ds. Rows added to Ds.Tables(0) reach
    ''' the database only through Da(0).Update in Save and MyResetSignature.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet

    ''' <summary>
    ''' Set by any grid edit written through to the database, and cleared once the rows are
    ''' restored.
    ''' </summary>
    Dim EditMode As Boolean
    ''' <summary>
    ''' Set once a report window opens, so the FormClosed handler leaves restoring to the viewer's
    ''' cursor handler.
    ''' </summary>
    Dim PrintMode As Boolean
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyIcon(Me)
        ' BTN_GRID is declared WithEvents, so assigning the grid's attached button here is what
        ' connects BTN_GRID_Click to it.
        BTN_GRID = SignatureGrid.att_Button
        Me.Param = New List(Of Object)
        ' Built in the constructor so Save and MyResetSignature can use it; rows are addressed by
        ' module id, template line and sort order.
        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub

    Sub MyVisible()
        ' Only header styles 0 and 2 offer a logo. The path box and browse button then follow
        ' K_LOGO, and any other style hides all three.
        Select Case C_HEADER.SelectedIndex
            Case 0, 2
                K_LOGO.Visible = True
                If K_LOGO.Checked Then VisibleCtrl(True, T_LOGO, B_LOGO) Else VisibleCtrl(False, T_LOGO, B_LOGO)
            Case Else
                VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End Select
    End Sub

    Function MyCondition() As String
        ' Ten fields in ControlPro order. Example: standard tab, A5 paper, header 2, planning
        ' lines on, others off, logo on with C:\l.png and no custom report gives
        ' "0|1|2|1|0|0|0|1|C:\l.png|-1".
        Return MainTabs.SelectedIndex & "|" & _
               C_PAPER.SelectedIndex & "|" & _
               C_HEADER.SelectedIndex & "|" & _
               If(JobPlanningLineCheck.Checked, 1, 0) & "|" & _
               If(K_FUN_CUR.Checked, 1, 0) & "|" & _
               If(K_SYMBOL.Checked, 1, 0) & "|" & _
               If(K_STATUS.Checked, 1, 0) & "|" & _
               If(K_LOGO.Checked, 1, 0) & "|" & _
               T_LOGO.Text.Trim & "|" & _
               ReportCombo.SelectedIndex

    End Function

    ''' <summary>
    ''' SelectedValueChanged is False on load, where the template flagged tin_focus is picked. It is
    ''' True when the user picks a template, and the chosen line is then looked up.
    ''' </summary>
    Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' In "ADD" mode the combo is not bound and no settings are applied; only the signature
            ' grid fill below runs.
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)

                ' Index n here matches field n of MyCondition, so both must change together.
                Dim ControlPro() As Control = {MainTabs, C_PAPER, C_HEADER, JobPlanningLineCheck, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, ReportCombo}

                ' A Simple-style combo means an existing template is being edited, and its line
                ' number is held in C_PRO_PRINT.Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Dim RowPrint As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows
                                 Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)
                                 Select r1).FirstOrDefault

                    ' Fields convert implicitly: numbers become SelectedIndex values, "1"/"0"
                    ' become True/False for Checked, and the path text goes to T_LOGO. Controls
                    ' past the last field keep their values.
                    Dim ListData() As String = NullOK(RowPrint.Item("var_desc")).Split("|")
                    For n As Integer = 0 To ListData.Length - 1
                        If TypeOf ControlPro(n) Is TabControl Then DirectCast(ControlPro(n), TabControl).SelectedIndex = ListData(n)
                        If TypeOf ControlPro(n) Is ComboBox Then DirectCast(ControlPro(n), ComboBox).SelectedIndex = ListData(n)
                        If TypeOf ControlPro(n) Is CheckBox Then DirectCast(ControlPro(n), CheckBox).Checked = ListData(n)
                        If TypeOf ControlPro(n) Is TextBox Then DirectCast(ControlPro(n), TextBox).Text = ListData(n)
                    Next n
                    K_PRO_PRINT.Checked = ToBoolean(RowPrint.Item("tin_per2"))
                    MyVisible()
                Else
                    ' Switching templates is allowed only when at least one template has tin_per1
                    ' = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows
                                                         Where r1.Item("tin_per1") = 1
                                                         Select r1).FirstOrDefault)

                    Dim RowFocus As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows
                                              Where r1.Item("tin_focus") = 1
                                              Select r1).FirstOrDefault

                    ' On first load with no focus template, nothing is selected and the option
                    ' tabs are locked.
                    If IsNothing(RowFocus) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        MainTabs.Enabled = False
                    Else
                        ' On load, the focus template is selected. After a user pick, the row for
                        ' the chosen line replaces it instead.
                        If SelectedValueChanged = False Then C_PRO_PRINT.SelectedValue = RowFocus.Item("int_line") Else RowFocus = (From r1 As DataRow In DTS.Tables(0).Rows
                                                                                                                                    Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)
                                                                                                                                    Select r1).FirstOrDefault

                        If Not IsNothing(RowFocus) Then
                            ' tin_per2 decides whether the loaded settings may be changed before
                            ' printing.
                            MainTabs.Enabled = ToBoolean(RowFocus.Item("tin_per2"))
                            Dim ListData() As String = NullOK(RowFocus.Item("var_desc")).Split("|")
                            For n As Integer = 0 To ListData.Length - 1
                                If TypeOf ControlPro(n) Is TabControl Then DirectCast(ControlPro(n), TabControl).SelectedIndex = ListData(n)
                                If TypeOf ControlPro(n) Is ComboBox Then DirectCast(ControlPro(n), ComboBox).SelectedIndex = ListData(n)
                                If TypeOf ControlPro(n) Is CheckBox Then DirectCast(ControlPro(n), CheckBox).Checked = ListData(n)
                                If TypeOf ControlPro(n) Is TextBox Then DirectCast(ControlPro(n), TextBox).Text = ListData(n)
                            Next n
                            K_PRO_PRINT.Checked = ToBoolean(RowFocus.Item("tin_per2"))
                            MyVisible()
                        End If
                    End If
                End If
            End If

            SignatureGrid.Rows.Clear()
            Call (From r1 As DataRow In DTS.Tables(1).Rows
                  Where ToDouble(r1.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))
            If SignatureGrid.RowCount = 0 Then Call (From r1 As DataRow In DTS.Tables(1).Rows
                  Where ToDouble(r1.Item("int_line"), 0) = 0).ToList.ForEach(Sub(r1) SignatureGrid.Rows.Add(r1.ItemArray))

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Dialog, MSG_KEY.DIALOG_ERROR, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the grid is configured before rows are added, and DTS must be loaded before
    ''' MyRefreshProfilePrinting reads it.
    ''' </summary>
    Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0

        GridProperty("SIGNATURE", "RPT", SignatureGrid)
        SignatureGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SignatureGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Call (From c As DataGridViewColumn In SignatureGrid.Columns).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)

        If Custom_Client <> "" Then
            Dim DT As DataTable = GetTable("dorvolio_sys_custom_rep T1", _
                                           "T1.var_id, T1.var_name", _
                                           "T1.int_line", _
                                           {"T1.var_cusid", "=", Custom_Client, "AND", _
                                            "T1.var_modid", "=", Me.Param(1)}, _
                                           Nothing, Nothing)
            ReportCombo.ValueMember = "var_id"
            ReportCombo.DisplayMember = "var_name"
            ReportCombo.DataSource = DT
        End If
        ' Param(1) is passed as the module id and the form's Tag as P4, so the procedure receives
        ' the current mode.
        Me.DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", _
                              "P1", NullOK(Me.Param(1)), _
                              "P2", RoleID, _
                              "P3", UID, _
                              "P4", Me.Tag)
        MyRefreshProfilePrinting(False)
        ' Without a custom client the tab at index 1 is removed. Menu_Click treats any tab other
        ' than 0 as the custom-report path.
        If Custom_Client = "" Then MainTabs.TabPages.RemoveAt(1)
    End Sub

    ''' <summary>
    ''' All three items end at Me.Close unless an Exit Sub returns early. Save does nothing but
    ''' close when the combo is not in Simple style.
    ''' </summary>
    Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            ' Commits a pending cell edit so CellValueChanged writes it to dorvolio_sys_sign
            ' before the report reads the rows.
            SignatureGrid.EndEdit()
            ' USD is used unless Use functional currency is checked and dorvolio_mt_cur has a row
            ' with tin_default = 1.
            Dim Curr As String = "USD"
            If K_FUN_CUR.Checked Then
                Dim DT As DataTable = GetTable("dorvolio_mt_cur", _
                                               "var_id", _
                                               Nothing, _
                                               {"tin_default", "=", 1}, _
                                               Nothing, Nothing)
                If DT.Rows.Count > 0 Then Curr = DT(0)(0)
            End If
            Dim RP As New CrystalView
            With RP
                .Name = Me.Name
                If MainTabs.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_JC_JOB_TEM.RPT"
                    ' This swaps the ".RPT" suffix, so "DORVOLIO_JC_JOB_TEM.RPT" becomes
                    ' "DORVOLIO_JC_JOB_TEM_A5.RPT".
                    If C_PAPER.SelectedIndex = 1 Then .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                Else
                    ' With no custom report chosen, the method returns before Me.Close, so the
                    ' dialog stays open.
                    If ReportCombo.SelectedIndex <> -1 Then
                        .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & ReportCombo.SelectedValue
                    Else
                        Exit Sub
                    End If
                End If
                ' Values are appended in a fixed order that the report window receives; the fifth
                ' slot is always 0.
                .Value.Add(Me.Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(Convert.ToInt16(JobPlanningLineCheck.Checked))
                .Value.Add(Convert.ToInt16(K_SYMBOL.Checked))
                .Value.Add(0) '' đã bỏ cột vỏ bìa
                .Value.Add(Curr)
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))
                .BringToFront()
                .Show()
                ' Set before Me.Close below, so the FormClosed handler skips the reset while the
                ' report still needs the edited rows.
                PrintMode = True
                ' Grid edits were already written to dorvolio_sys_sign for the preview. They are
                ' restored once the viewer leaves the wait cursor.
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Me.Tag
                    Case "EDIT"
                        ' The duplicate-name check excludes the template's own line, so saving
                        ' under an unchanged name passes.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", _
                                    {"var_modid", "=", NullOK(Me.Param(1)), "AND", _
                                     "int_line", "<>", C_PRO_PRINT.Tag, "AND", _
                                     "var_name", "=", C_PRO_PRINT.Text.Trim}, _
                                    {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        ' MAX_LINE carries the template's line into the signature rewrite after
                        ' the Select.
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)

                        UpdateTable("dorvolio_sys_pro_pri_2", _
                                    {"var_modid", "=", NullOK(Me.Param(1)), "AND", _
                                     "int_line", "=", C_PRO_PRINT.Tag}, _
                                    {"var_name", C_PRO_PRINT.Text.Trim, _
                                     "var_desc", MyCondition(), _
                                     "tin_per", If(K_PRO_PRINT.Checked, 1, 0)})
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", _
                                    {"var_modid", "=", NullOK(Me.Param(1)), "AND", _
                                     "var_name", "=", C_PRO_PRINT.Text.Trim}, _
                                    {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Me.Param(1)}, Nothing, Nothing)(0)(0)
                        InsertTable("dorvolio_sys_pro_pri_2", _
                                    "int_line", MAX_LINE, "var_modid", Me.Param(1), "var_name", C_PRO_PRINT.Text.Trim, _
                                    "var_desc", MyCondition(), _
                                    "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select


                ' All rows for this line are deleted and then re-added from the grid, so removed
                ' or reordered lines do not remain.
                DeleteTable("dorvolio_sys_sign", _
                            "var_id", "=", NullOK(Me.Param(1)), "AND", _
                            "int_line", "=", MAX_LINE)
                SignatureGrid.EndEdit()
                ' Each grid row becomes a new Ds row with sort order index + 1.
                ' DataRowCollection.Add is positional, so the values follow the table's column
                ' order, not the grid's.
                Call (From r As DataGridViewRow In SignatureGrid.Rows).ToList.ForEach( _
                    Sub(r)
                        With Ds.Tables(0).Rows
                            .Add(NullOK(Me.Param(1)), MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value))
                        End With

                    End Sub)


                ' Creating the builder supplies Da(0) with generated commands; Update then inserts
                ' the rows added above.
                Dim CB As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        Me.Close()

    End Sub

    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        Try
            ' With no current cell this throws, and the Catch shows the error.
            Dim Row As DataGridViewRow = SignatureGrid.Rows(SignatureGrid.CurrentCell.RowIndex)
            Dim DGVSELECT As DataGridViewRow

            ' Only the "Employee ID" column has a picker; other tags just commit and refocus the
            ' grid.
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using DIALOG As New CustomClass.DIALOG
                    With DIALOG
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(Row.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' Cell 0 of the first selected dialog row is taken as the employee id.
                            DGVSELECT = .dgv.SelectedRows(0)
                            Row.Cells("Employee ID").Value = DGVSELECT.Cells(0).Value
                        End If
                    End With
                    End Using

            End Select
            SignatureGrid.EndEdit()
            SignatureGrid.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Dialog, MSG_KEY.DIALOG_ERROR, ex.Message)
        End Try
    End Sub
    WithEvents BTN_GRID As System.Windows.Forms.Button
    Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Acting only when the sender has focus ignores changes made in code, such as the
        ' SelectedIndex values MyRefreshProfilePrinting sets.
        If sender.Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub
    Sub K_LOGO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then MyVisible()
    End Sub
    Sub B_LOGO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_LOGO.Click
        ' The chosen file path is stored as text, and printing passes it only when K_LOGO is
        ' checked.
        Dim OpenFileDialog As New OpenFileDialog
        With OpenFileDialog
            .Title = "Print Chosen Logo"
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then T_LOGO.Text = .FileName
        End With
    End Sub
    Public Property Param As List(Of Object)

    Public Property UserID As String

    Public Property RoleID As String
    ''' <summary>
    ''' Line number of the template being saved, set in Save before the signature rows are
    ''' rewritten.
    ''' </summary>
    Public Property MAX_LINE As Integer
    ''' <summary>
    ''' Each edit goes straight to dorvolio_sys_sign, keyed by cell 7's line and row index + 1. EditMode
    ''' marks that the stored rows now differ from those loaded at open.
    ''' </summary>
    Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With SignatureGrid.Rows(e.RowIndex)
                UpdateTable("dorvolio_sys_sign", _
                            {"var_id", "=", Me.Param(1), "AND", _
                             "int_line", "=", .Cells(7).Value, "AND", _
                             "int_sortor", "=", e.RowIndex + 1}, _
                            {"var_desc1", NullOK(.Cells(1).Value), _
                             "var_desc2", NullOK(.Cells(2).Value), _
                             "var_empid", NullOK(.Cells(3).Value), _
                             "tin_per1", ToBoolean(.Cells(4).Value), _
                             "tin_per2", ToBoolean(.Cells(5).Value), _
                             "tin_per3", ToBoolean(.Cells(6).Value), _
                             "tin_display", ToBoolean(.Cells(0).Value)})
            End With
            EditMode = True
        End If
    End Sub

    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SignatureGrid.CellContentDoubleClick, SignatureGrid.CellContentClick
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                ' These are checkbox columns. Ending the edit on click commits the value at once,
                ' so CellValueChanged writes it without waiting for the cell to lose focus.
                Case 0, 4, 5, 6
                    SignatureGrid.EndEdit()
            End Select
        End If
    End Sub

    Private Sub RPT_CB_CAR_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Handles FormClosed despite its name. After printing, restoring is left to
        ' Delegate_MyResetSignature.
        If EditMode And PrintMode = False Then MyResetSignature()
    End Sub

    Sub Delegate_MyResetSignature(ByVal sender As Object, ByVal e As System.EventArgs)
        If EditMode And PrintMode Then
            Dim Viewer As CrystalReportViewer = TryCast(sender, CrystalReportViewer)
            ' Clearing EditMode stops later cursor changes from running the restore again.
            If Viewer.Cursor <> Cursors.WaitCursor Then MyResetSignature() : EditMode = False
        End If

    End Sub
    ''' <summary>
    ''' This rewrites dorvolio_sys_sign from the DTS.Tables(1) snapshot taken at load, undoing grid
    ''' edits. Template-edit mode is skipped because saving rewrites the rows itself.
    ''' </summary>
    Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub
        SignatureGrid.EndEdit()
        ' Cell 7 of the first grid row gives the line on display, since every row in the grid was
        ' loaded for one line.
        Dim CurrentCell As DataGridViewCell = (From r As DataGridViewRow In SignatureGrid.Rows _
                                               Select r.Cells(7)).FirstOrDefault
        If Not IsNothing(CurrentCell) Then
            Dim _rowCounter As Integer
            Call (From r1 As DataRow In DTS.Tables(1).Rows _
                  Where ToDouble(r1("int_line"), 0) = ToDouble(CurrentCell.Value, 0)).ToList.ForEach( _
                 Sub(r1)
                     _rowCounter += 1
                     With Ds.Tables(0).Rows
                         .Add(NullOK(Param(1)), ToDouble(CurrentCell.Value, 0), _rowCounter, NullOK(r1(1)), NullOK(r1(2)), NullOK(r1(3)), ToBoolean(r1(0)), ToBoolean(r1(4)), ToBoolean(r1(5)), ToBoolean(r1(6)))
                     End With


                 End Sub)
            ' SetModified is only allowed on Unchanged rows, so AcceptChanges must come first.
            ' Modified rows make Update issue UPDATE statements for rows that already exist. Every
            ' row in Ds.Tables(0) is marked, including any added by earlier calls.
            Ds.Tables(0).AcceptChanges()
            Call (From r As DataRow In Ds.Tables(0).Rows).ToList.ForEach(Sub(r) r.SetModified())

            Dim CB As New MySqlCommandBuilder(Da(0))
            ' Lets the remaining rows update even if one row's update fails.
            Da(0).ContinueUpdateOnError = True
            Da(0).Update(Ds.Tables(0))

        End If

    End Sub
End Class
