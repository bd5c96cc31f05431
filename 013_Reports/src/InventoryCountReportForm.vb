' Builds the print-options dialog for an inventory count listing and opens the Crystal report with
' the chosen settings. Form_Load fills DTS from a stored procedure: Tables(0) holds saved print
' templates and Tables(1) holds their signature lines. MyRefreshProfilePrinting applies a
' template's pipe-joined settings to the option controls and loads its signature lines into DGV.
' When C_PRO_PRINT is in Simple style, Save stores the settings and signature lines as a template.
' Otherwise each grid edit is written straight to dorvolio_sys_sign, and EditMode and PrintMode
' decide whether the original lines are written back when the form closes or when the report
' viewer finishes.
#Region "System"
Imports System.Data
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports CustomClass
#End Region

Public Class RPT_IA_LIS
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        MyIcon(Me)

        ' Assigning the grid's att_Button to the WithEvents field is what routes that button's
        ' clicks to BTN_GRID_Click.
        BTN_GRID = DGV.att_Button

        Param = New List(Of Object)
        ' The key columns given here (var_id, int_line, int_sortor) match the values added to
        ' Ds.Tables(0) by both Save and MyResetSignature, and Da(0) later feeds a
        ' MySqlCommandBuilder for those writes.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub

#Region "Declaration"
    Private DTS As DataSet
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    ''' <summary>
    ''' Set once a signature cell has been written directly to the database, meaning the stored
    ''' lines no longer match the copy in DTS.Tables(1).
    ''' </summary>
    Private EditMode As Boolean
    ''' <summary>
    ''' Set once a report viewer has been opened, so restoring the lines moves from FormClosed to
    ''' the viewer's cursor handler.
    ''' </summary>
    Private PrintMode As Boolean
#End Region

    ''' <summary>
    ''' The logo checkbox is shown only for header choices 0 and 2, and the path box and browse
    ''' button follow its tick; any other header hides all three.
    ''' </summary>
    Public Sub MyVisible()
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            If K_LOGO.Checked Then
                VisibleCtrl(True, {T_LOGO, B_LOGO})
            Else
                VisibleCtrl(False, {T_LOGO, B_LOGO})
            End If
        Else
            VisibleCtrl(False, {K_LOGO, T_LOGO, B_LOGO})
        End If
    End Sub

    ''' <summary>
    ''' Joins nine values in the same order as the CTRL array in MyRefreshProfilePrinting, because
    ''' the stored var_desc is split back index by index. For example, tab 0, paper 1, header 2,
    ''' number 0, zero on, status off, logo on, path C:\a.png and no custom report give
    ''' "0|1|2|0|1|0|1|C:\a.png|-1".
    ''' </summary>
    Public Function MyCondition() As String
        Return TC.SelectedIndex & "|" & _
                C_PAPER.SelectedIndex & "|" & _
                C_HEADER.SelectedIndex & "|" & _
                C_NUM.SelectedIndex & "|" & _
                If(K_ZERO.Checked, 1, 0) & "|" & _
                If(K_STATUS.Checked, 1, 0) & "|" & _
                If(K_LOGO.Checked, 1, 0) & "|" & _
                T_LOGO.Text.Trim & "|" & _
                C_REP.SelectedIndex
    End Function

    ''' <summary>
    ''' SelectedValueChanged is False on form load and True when the user picks another template in
    ''' the combo.
    ''' </summary>
    Public Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' With Tag "ADD", no template is bound or applied, but the signature grid below is
            ' still filled.
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)

                Dim CTRL() As Control = {TC, C_PAPER, C_HEADER, C_NUM, K_ZERO, K_STATUS, K_LOGO, T_LOGO, C_REP}

                ' Simple style is template-maintenance mode, and the template being maintained is
                ' the one whose line is held in C_PRO_PRINT.Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag

                    Dim DR As DataRow = (From DRReport1 As DataRow In DTS.Tables(0).Rows Where NullOK(DRReport1.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) Select DRReport1).FirstOrDefault
                    ' Each piece of var_desc is applied to the control at the same index. The loop
                    ' runs only as many times as there are pieces, so a shorter string leaves the
                    ' trailing controls unchanged.
                    Dim PRO() As String = NullOK(DR.Item("var_desc")).Split("|")

                    For i As Integer = 0 To PRO.Length - 1
                        If TypeOf CTRL(i) Is TabControl Then
                            CType(CTRL(i), TabControl).SelectedIndex = PRO(i)
                        ElseIf TypeOf CTRL(i) Is ComboBox Then
                            CType(CTRL(i), ComboBox).SelectedIndex = PRO(i)
                        ElseIf TypeOf CTRL(i) Is CheckBox Then
                            CType(CTRL(i), CheckBox).Checked = PRO(i)
                        ElseIf TypeOf CTRL(i) Is TextBox Then
                            CType(CTRL(i), TextBox).Text = PRO(i)
                        End If
                    Next

                    K_PRO_PRINT.Checked = ToBoolean(DR.Item("tin_per2"))
                    MyVisible()
                Else
                    ' In pick mode, the combo can be used only if at least one template row has
                    ' tin_per1 = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From DR1 As DataRow In DTS.Tables(0).Rows Where DR1.Item("tin_per1") = 1).FirstOrDefault)
                    Dim DR As DataRow
                    ' On first load, the row flagged tin_focus = 1 is the template selected by
                    ' default.
                    DR = (From DRReport As DataRow In DTS.Tables(0).Rows Where DRReport.Item("tin_focus") = 1).FirstOrDefault
                    ' With no default row on first load, nothing is selected and TC is disabled,
                    ' so the options stay at their designer values.
                    If IsNothing(DR) And Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    ElseIf Not SelectedValueChanged Then
                        C_PRO_PRINT.SelectedValue = DR.Item("int_line")
                    Else
                        ' When the user changes the selection, the row for the newly chosen line
                        ' is looked up instead of the default.
                        DR = (From DRReport As DataRow In DTS.Tables(0).Rows Where NullOK(DRReport.Item("int_line")) = NullOK(C_PRO_PRINT.SelectedValue) Select DRReport).FirstOrDefault
                    End If

                    If Not IsNothing(DR) Then
                        ' tin_per2 both enables TC and ticks K_PRO_PRINT, so a template without it
                        ' locks the options it applies.
                        TC.Enabled = ToBoolean(DR.Item("tin_per2"))
                        Dim PRO() As String = NullOK(DR.Item("var_desc")).Split("|")
                        For i As Integer = 0 To PRO.Length - 1
                            If TypeOf CTRL(i) Is TabControl Then
                                CType(CTRL(i), TabControl).SelectedIndex = PRO(i)
                            ElseIf TypeOf CTRL(i) Is ComboBox Then
                                CType(CTRL(i), ComboBox).SelectedIndex = PRO(i)
                            ElseIf TypeOf CTRL(i) Is CheckBox Then
                                CType(CTRL(i), CheckBox).Checked = PRO(i)
                            ElseIf TypeOf CTRL(i) Is TextBox Then
                                CType(CTRL(i), TextBox).Text = PRO(i)
                            End If
                        Next
                        K_PRO_PRINT.Checked = ToBoolean(DR.Item("tin_per2"))
                        MyVisible()
                    End If

                End If
            End If

            ' ItemArray is added as it stands, so the column order of Tables(1) must match the
            ' grid columns. If the chosen line has no rows, the line-0 rows are used instead. For
            ' example, template 3 with no signature lines shows the line-0 set.
            DGV.Rows.Clear()
            Call (From DRx As DataRow In DTS.Tables(1).Rows Where ToDouble(DRx.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(DR1) DGV.Rows.Add(DR1.ItemArray))

            If DGV.RowCount = 0 Then
                Call (From DRx As DataRow In DTS.Tables(1).Rows Where ToDouble(DRx.Item("int_line"), 0) = 0).ToList.ForEach(Sub(DR) DGV.Rows.Add(DR.ItemArray))
            End If
        Catch ex As Exception
            ' Any failure while applying a template, such as a var_desc piece that does not
            ' convert, is reported as a loading failure, and the form stays open.
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.LOADING_FAILURE, ex.Message)
        End Try
    End Sub

#Region "Form Handle"

    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0

        ' Columns 1 and 2 are the two description cells; they also feed var_desc1 and var_desc2 on
        ' save.
        GridProperty("SIGNATURE", "RPT", DGV)
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Sorting is disabled because a row's position becomes int_sortor on save and in direct
        ' updates.
        Call (From C As DataGridViewColumn In DGV.Columns).ToList.ForEach(Sub(C) C.SortMode = DataGridViewColumnSortMode.NotSortable)

        ' Custom report files are listed only when Custom_Client is set. Without one, the second
        ' tab page is removed after the template has been applied.
        If Custom_Client <> "" Then
            Dim DT As DataTable = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", "IC-IA-LIS"}, Nothing, Nothing)
            C_REP.ValueMember = "var_id"
            C_REP.DisplayMember = "var_name"
            C_REP.DataSource = DT
        End If

        ' DTS must be loaded before MyRefreshProfilePrinting runs, because that method reads both
        ' of its tables. The form Tag is passed as P4.
        Me.DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", "IC-IA-LIS", "P2", RoleID, "P3", UID, "P4", Me.Tag)
        MyRefreshProfilePrinting(False)

        If Custom_Client = "" Then
            TC.TabPages.RemoveAt(1)
        End If
    End Sub

    Public Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            DGV.EndEdit()
            ' The var_id of the row flagged tin_default becomes the fifth report value, and DT(0)
            ' needs at least one such row.
            Dim DT As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)

            Dim CV As New CrystalView
            With CV
                .Name = Me.Name
                ' The first tab prints the standard report. Otherwise the selected custom file is
                ' used, and if no custom report is chosen, Exit Sub returns before Me.Close, so
                ' the dialog stays open.
                If TC.SelectedIndex = 0 Then
                    .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_IC_IA_LIS.RPT"
                    ' Swaps the ".RPT" suffix, so "...\DORVOLIO_IC_IA_LIS.RPT" becomes
                    ' "...\DORVOLIO_IC_IA_LIS_A5.RPT".
                    If C_PAPER.SelectedIndex = 1 Then .RepPath = .RepPath.Substring(0, .RepPath.Length - 4) & "_A5.RPT"
                ElseIf C_REP.SelectedIndex <> -1 Then
                    .RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue
                Else
                    Exit Sub
                End If
                ' The report values are added in a fixed order: Param(0), header index, logo path
                ' or "", number index, default id, zero flag, status flag, template line.
                .Value.Add(Param(0))
                .Value.Add(C_HEADER.SelectedIndex)
                .Value.Add(If(K_LOGO.Checked, T_LOGO.Text.Trim, ""))
                .Value.Add(C_NUM.SelectedIndex)
                .Value.Add(DT(0).Item(0))
                .Value.Add(Convert.ToInt16(K_ZERO.Checked))
                .Value.Add(Convert.ToInt16(K_STATUS.Checked))
                .Value.Add(NullOK(C_PRO_PRINT.SelectedValue))
                .MdiParent = F

                .BringToFront()
                .Show()
                ' Directly edited signature rows stay in the database while the viewer works.
                ' Delegate_MyResetSignature restores them once the viewer's cursor is no longer
                ' the wait cursor, and PrintMode stops FormClosed from doing it sooner.
                PrintMode = True
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Save acts only in Simple style; in pick mode it falls through to Close without
            ' writing anything.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", vbExclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    ' Setting DialogResult to None and leaving keeps the dialog open so the name
                    ' can be corrected.
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                Select Case Me.Tag
                    Case "EDIT"
                        ' The duplicate-name check leaves out the template's own line, so saving
                        ' under an unchanged name passes.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "IC-IA-LIS", "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If

                        ' MAX_LINE is shared by both branches as the line whose signature rows are
                        ' replaced below.
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)

                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", "IC-IA-LIS", "AND", "int_line", "=", C_PRO_PRINT.Tag}, _
                                    "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))

                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", "IC-IA-LIS", "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If

                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", "IC-IA-LIS"}, Nothing, Nothing)(0).Item(0)

                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, _
                                    "var_modid", "IC-IA-LIS", "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select

                ' The template's old signature rows are deleted first. The grid rows are then
                ' added with int_sortor equal to row index + 1 and written through the command
                ' builder, so the stored set exactly matches the grid.
                DeleteTable("dorvolio_sys_sign", "var_id", "=", "IC-IA-LIS", "AND", "int_line", "=", MAX_LINE)

                DGV.EndEdit()
                Call (From DRowX As DataGridViewRow In DGV.Rows).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add("IC-IA-LIS", MAX_LINE, r.Index + 1, NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value), ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value), ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value)))

                Dim CBuilder As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))

                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        ' Every path that reaches this point closes the form, including the Close menu item, a
        ' successful save and a non-Simple save.
        Me.Close()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Param(0) is sent as the first report value, so the caller must fill it before Print is
    ''' clicked.
    ''' </summary>
    Public Property Param() As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    Public Property MAX_LINE As Integer
#End Region

#Region "Add"
    Private WithEvents BTN_GRID As Button
    Public Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID.Click
        ' The button acts on the row of the current cell. If there is no current cell, the
        ' exception is caught and reported.
        Try : Dim DRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

            ' BTN_GRID.Tag names the column the button was raised for, and only "Employee ID" is
            ' handled.
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using Dlg As New DIALOG
                    With Dlg
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        ' The current ID and "TRUE" are passed to the dialog's procedure. If the
                        ' user confirms, the first cell of the selected row becomes the new ID.
                        .Pro_Param.Add(DRow.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            With .dgv.SelectedRows(0)
                                DRow.Cells("Employee ID").Value = .Cells(0).Value
                            End With
                        End If
                    End With
                    End Using
            End Select

            ' EndEdit commits the picked value, and Select returns focus to the grid.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.LOADING_FAILURE, ex.Message)
        End Try
    End Sub

    Public Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only focused controls react, so changes made in code during a template refresh do not
        ' trigger refreshes or resets.
        If CType(sender, Control).Focused Then
            If sender Is C_HEADER Then
                MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Public Sub K_LOGO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles K_LOGO.CheckedChanged
        If CType(sender, Control).Focused Then
            MyVisible()
        End If
    End Sub

    Public Sub B_LOGO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_LOGO.Click
        Dim OFD As New OpenFileDialog
        With OFD
            .Title = "Print Chosen Logo"
            ' The chosen path goes only into T_LOGO, from which MyCondition stores it and Print
            ' passes it when K_LOGO is ticked.
            .Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                T_LOGO.Text = .FileName
            End If
        End With
    End Sub

    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        ' Header cells report index -1 and are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            With DGV.Rows(e.RowIndex)
                ' Each edit is written straight to dorvolio_sys_sign, keyed by the row's line (cell 7)
                ' and its position. EditMode then marks that the originals need restoring.
                UpdateTable("dorvolio_sys_sign", {"var_id", "=", "IC-IA-LIS", "AND", "int_line", "=", .Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1}, "var_desc1", NullOK(.Cells(1).Value), "var_desc2", NullOK(.Cells(2).Value), "var_empid", NullOK(.Cells(3).Value), "tin_per1", ToBoolean(.Cells(4).Value), "tin_per2", ToBoolean(.Cells(5).Value), "tin_per3", ToBoolean(.Cells(6).Value), "tin_display", ToBoolean(.Cells(0).Value))
                EditMode = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' For the checkbox columns 0, 4, 5 and 6, ending the edit on click commits the tick at once,
    ''' so CellValueChanged writes it without the user leaving the cell.
    ''' </summary>
    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
        If Not e.RowIndex = -1 Then
            Select Case e.ColumnIndex
                Case 0, 4, 5, 6
                    DGV.EndEdit()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' If the form closes without printing, the edited lines are restored here. After a print, the
    ''' viewer's cursor handler restores them instead.
    ''' </summary>
    Public Sub RPT_CB_CAR_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If EditMode And Not PrintMode Then
            MyResetSignature()
        End If
    End Sub

    ''' <summary>
    ''' EditMode is cleared after restoring, so later cursor changes on the same viewer do not write
    ''' the lines again.
    ''' </summary>
    Public Sub Delegate_MyResetSignature(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim F As CrystalDecisions.Windows.Forms.CrystalReportViewer = TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer)
        If EditMode And PrintMode Then
            If F.Cursor <> Cursors.WaitCursor Then
                MyResetSignature()
                EditMode = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the original lines from DTS.Tables(1) back over the rows that DGV_CellValueChanged
    ''' changed directly. In Simple style nothing happens, because edits there are only saved by
    ''' Save.
    ''' </summary>
    Public Sub MyResetSignature()
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
        Else
            DGV.EndEdit()
            ' The line is taken from cell 7 of the first grid row, since every row shown belongs
            ' to one template line.
            Dim CellResetSign As DataGridViewCell = (From DRowX As DataGridViewRow In DGV.Rows Select DRowX.Cells(7)).FirstOrDefault

            If Not IsNothing(CellResetSign) Then
                Dim i As Integer

                Call (From DR As DataRow In DTS.Tables(1).Rows Where ToDouble(DR.Item(7), 0) = ToDouble(CellResetSign.Value, 0)).ToList.ForEach(Sub(r)
                                                                                                                                    i = i + 1
                                                                                                                                    Ds.Tables(0).Rows.Add("IC-IA-LIS", ToDouble(CellResetSign.Value, 0), i, NullOK(r(1)), NullOK(r(2)), NullOK(r(3)), ToBoolean(r(0)), ToBoolean(r(4)), ToBoolean(r(5)), ToBoolean(r(6)))
                                                                                                                                End Sub)
                ' AcceptChanges followed by SetModified turns the added rows into modified ones,
                ' so Update issues UPDATE statements keyed on var_id, int_line and int_sortor
                ' rather than INSERTs.
                Ds.Tables(0).AcceptChanges()
                Call (From DRow As DataRow In Ds.Tables(0).Rows).ToList.ForEach(Sub(r) r.SetModified())

                Dim CBuilder As New MySqlCommandBuilder(Da(0))
                ' ContinueUpdateOnError lets the remaining rows be written even if one row fails
                ' to update.
                Da(0).ContinueUpdateOnError = True
                Da(0).Update(Ds.Tables(0))
            End If
        End If
    End Sub

#End Region

End Class
