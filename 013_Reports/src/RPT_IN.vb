Imports MySql.Data.MySqlClient
Imports CustomClass

''' <summary>
''' Print options form of the AP and AR documents (purchase request, order, invoice, return, debit
''' note; quotation, sales order, invoice, return, credit note). Param holds the document id, its
''' type, the vendor, customer or employee, the module code ("AP-IN" ...) and the currency. Like the
''' other print forms it also edits the module's printing templates (Tag "ADD", "EDIT", "COPY") and
''' the signature lines that the report reads from dorvolio_sys_sign.
''' </summary>
Public Class RPT_IN
    Public Property Param As List(Of Object)
    Public Property UserID As String
    Public Property RoleID As String
    Public Property MAX_LINE As Integer
    Private WithEvents BTN_GRID As Button
    Dim DTS As DataSet
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    Dim EditMode As Boolean
    Dim PrintMode As Boolean

    Public Sub New()
        InitializeComponent()
        Call MyIcon(Me)
        BTN_GRID = DGV.att_Button
        Param = New List(Of Object)
        ' Signature rows are matched on var_id, int_line and int_sortor.
        Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_sign"}, "FL_USER_PER_PRI", {"var_id = @var_id AND int_line = @int_line AND int_sortor = @int_sortor"}, Ds)
    End Sub

    Sub MyVisible()
        ' Only header choices 0 and 2 carry a logo.
        If {0, 2}.Contains(C_HEADER.SelectedIndex) Then
            K_LOGO.Visible = True
            VisibleCtrl(K_LOGO.Checked, T_LOGO, B_LOGO)
        Else
            VisibleCtrl(False, K_LOGO, T_LOGO, B_LOGO)
        End If
    End Sub

    ''' <summary>The controls a template stores, in the order of its "|"-separated var_desc.</summary>
    Function MyControls() As Control()
        Return {TC, C_PAPER, C_HEADER, C_NUM, C_NAME, K_DISC, K_ZERO, K_FUN_CUR, K_SYMBOL, K_STATUS, K_LOGO, T_LOGO, C_REP}
    End Function

    Function MyCondition() As String
        Return String.Join("|", MyControls().Select(Function(c) If(TypeOf c Is TabControl, CStr(TryCast(c, TabControl).SelectedIndex),
                                                              If(TypeOf c Is ComboBox, CStr(TryCast(c, ComboBox).SelectedIndex),
                                                              If(TypeOf c Is CheckBox, If(TryCast(c, CheckBox).Checked, "1", "0"), c.Text.Trim)))))
    End Function

    ''' <summary>Puts a template's stored options on the controls.</summary>
    Sub MyApplyProfile(ByVal Dr As DataRow)
        Dim Ctrl() As Control = MyControls()
        Dim S() As String = NullOK(Dr.Item("var_desc")).Split("|"c)
        For i = 0 To Math.Min(S.Length, Ctrl.Length) - 1
            If TypeOf Ctrl(i) Is TabControl Then
                TryCast(Ctrl(i), TabControl).SelectedIndex = CInt(S(i))
            ElseIf TypeOf Ctrl(i) Is ComboBox Then
                TryCast(Ctrl(i), ComboBox).SelectedIndex = CInt(S(i))
            ElseIf TypeOf Ctrl(i) Is CheckBox Then
                TryCast(Ctrl(i), CheckBox).Checked = CBool(S(i))
            Else
                Ctrl(i).Text = S(i)
            End If
        Next
        K_PRO_PRINT.Checked = ToBoolean(Dr.Item("tin_per2"))
        Call MyVisible()
    End Sub

    Public Sub MyRefreshProfilePrinting(ByVal SelectedValueChanged As Boolean)
        Try
            ' A new template starts from the designer's defaults.
            If Me.Tag <> "ADD" Then
                If Not SelectedValueChanged Then C_PRO_PRINT.Text = ""
                C_PRO_PRINT.ValueMember = "int_line"
                C_PRO_PRINT.DisplayMember = "var_name"
                C_PRO_PRINT.DataSource = DTS.Tables(0)
                ' Simple style: one template is edited, its int_line is in C_PRO_PRINT.Tag.
                If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                    C_PRO_PRINT.SelectedValue = C_PRO_PRINT.Tag
                    Call MyApplyProfile((From r1 As DataRow In DTS.Tables(0).Rows
                                         Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).First)
                Else
                    ' The template list can be changed only when a template has tin_per1 = 1.
                    C_PRO_PRINT.Enabled = Not IsNothing((From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_per1") = 1).FirstOrDefault)
                    ' The tin_focus template is applied on first load.
                    Dim Dr As DataRow = (From r1 As DataRow In DTS.Tables(0).Rows Where r1("tin_focus") = 1).FirstOrDefault
                    If IsNothing(Dr) And SelectedValueChanged = False Then
                        C_PRO_PRINT.SelectedValue = -1
                        TC.Enabled = False
                    Else
                        If SelectedValueChanged = False Then
                            C_PRO_PRINT.SelectedValue = Dr.Item("int_line")
                        Else
                            Dr = (From r1 As DataRow In DTS.Tables(0).Rows
                                  Where NullOK(r1("int_line")) = NullOK(C_PRO_PRINT.SelectedValue)).FirstOrDefault
                        End If
                        If Not IsNothing(Dr) Then
                            ' tin_per2 decides whether users may change the options of this template.
                            TC.Enabled = ToBoolean(Dr.Item("tin_per2"))
                            Call MyApplyProfile(Dr)
                        End If
                    End If
                End If
            End If
            ' The template's own signature rows, else the int_line 0 rows.
            DGV.Rows.Clear()
            Call (From r1 As DataRow In DTS.Tables(1).Rows
                  Where ToDouble(r1.Item("int_line"), 0) = ToDouble(C_PRO_PRINT.SelectedValue, 0)).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            If DGV.RowCount = 0 Then
                Call (From r1 As DataRow In DTS.Tables(1).Rows
                      Where ToDouble(r1.Item("int_line"), 0) = 0).ToList.ForEach(Sub(r1) DGV.Rows.Add(r1.ItemArray))
            End If
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.ErrorOccur, ex.Message)
        End Try
    End Sub

    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        Call GridProperty("SIGNATURE", "RPT", DGV)
        ' A row's position, plus 1, is saved as int_sortor, so the grid is not sortable.
        DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.Columns().Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.NotSortable)
        If Custom_Client <> "" Then
            C_REP.ValueMember = "var_id"
            C_REP.DisplayMember = "var_name"
            C_REP.DataSource = GetTable("dorvolio_sys_custom_rep T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.var_cusid", "=", Custom_Client, "AND", "T1.var_modid", "=", Param(3)}, Nothing, Nothing)
        End If
        DTS = GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1", "P1", NullOK(Param(3)), "P2", RoleID, "P3", UID, "P4", Tag)
        Call MyRefreshProfilePrinting(False)
        If Custom_Client = "" Then TC.TabPages.RemoveAt(1)
    End Sub

    ''' <summary>
    ''' The standard layout of the document: DORVOLIO_&lt;module&gt;_&lt;GL|IN&gt;_NAME_&lt;1|2&gt;[_DISC][_A5].RPT.
    ''' GL is the layout of documents of type "Apply to GL Account" (their lines are accounts), IN
    ''' that of the others (item lines); NAME_2 prints the items' other name.
    ''' </summary>
    Public Function MyReportFile() As String
        Return "DORVOLIO_" & NullOK(Param(3)).Replace("-", "_") &
               If(UCase(NullOK(Param(1))) = "APPLY TO GL ACCOUNT", "_GL", "_IN") &
               "_NAME_" & If(C_NAME.SelectedIndex = 1, 2, 1) &
               If(K_DISC.Checked, "_DISC", "") &
               If(C_PAPER.SelectedIndex = 1, "_A5", "") & ".RPT"
    End Function

    ''' <summary>
    ''' Gives the viewer the report and its values for the document in Param. False when the Custom
    ''' tab is chosen with no report.
    ''' </summary>
    Public Function MyReportParam(ByVal View As CrystalView) As Boolean
        If TC.SelectedIndex = 0 Then
            View.RepPath = Application.StartupPath & "\File\RPT\" & MyReportFile()
        ElseIf C_REP.SelectedIndex <> -1 Then
            View.RepPath = Application.StartupPath & "\File\RPT\CUSTOM\" & C_REP.SelectedValue
        Else
            Return False
        End If
        ' Values are positional (P1, P2 ...): id, header, symbol, item number, type, vendor or
        ' customer, hide zero, module, currency, logo, status, template.
        View.Value.AddRange({Param(0), C_HEADER.SelectedIndex, Convert.ToInt16(K_SYMBOL.Checked), C_NUM.SelectedIndex,
                             Param(1), Param(2), Convert.ToInt16(K_ZERO.Checked), Param(3), Param(4),
                             If(K_LOGO.Checked, T_LOGO.Text.Trim, ""), Convert.ToInt16(K_STATUS.Checked), NullOK(C_PRO_PRINT.SelectedValue)})
        Return True
    End Function

    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_PRINT.Click, M_SAVE.Click, M_CLOSE.Click
        If sender Is M_PRINT Then
            DGV.EndEdit()
            ' Home currency replaces Param(4) with the default currency, when one is set.
            If K_FUN_CUR.Checked Then
                Dim Tbl As DataTable = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                If Tbl.Rows.Count > 0 Then Param(4) = Tbl(0)(0)
            End If
            Dim crv As New CrystalView With {.Name = Me.Name}
            ' With no custom report chosen the form stays open.
            If Not MyReportParam(crv) Then crv.Dispose() : Exit Sub
            With crv
                .MdiParent = F
                .BringToFront()
                .Show()
                ' The edited signatures are put back once the viewer has read them.
                PrintMode = True
                AddHandler .ReportViewer.CursorChanged, AddressOf Delegate_MyResetSignature
            End With
        ElseIf sender Is M_SAVE Then
            ' Saving applies only while a template is being edited or added.
            If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then
                If C_PRO_PRINT.Text.Trim = "" Then
                    MsgBox("The template name cannot be blank. Please specify a name.", MsgBoxStyle.Exclamation, AppMsg)
                    C_PRO_PRINT.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                Select Case Tag
                    Case "EDIT"
                        ' Names are unique per module; the edited template's own line is excluded.
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "<>", C_PRO_PRINT.Tag, "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = ToDouble(C_PRO_PRINT.Tag, 0)
                        UpdateTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", NullOK(Param(3)), "AND", "int_line", "=", C_PRO_PRINT.Tag}, "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                    Case Else
                        If Exist("dorvolio_sys_pro_pri_2", "var_modid", {"var_modid", "=", NullOK(Param(3)), "AND", "var_name", "=", C_PRO_PRINT.Text.Trim}, {"template name", C_PRO_PRINT.Text.Trim}, True) Then
                            Me.DialogResult = Windows.Forms.DialogResult.None
                            Exit Sub
                        End If
                        MAX_LINE = GetTable("dorvolio_sys_pro_pri_2", "COALESCE(MAX(int_line), 0) + 1", Nothing, {"var_modid", "=", Param(3)}, Nothing, Nothing)(0)(0)
                        InsertTable("dorvolio_sys_pro_pri_2", "int_line", MAX_LINE, "var_modid", Param(3), "var_name", C_PRO_PRINT.Text.Trim, "var_desc", MyCondition(), "tin_per", If(K_PRO_PRINT.Checked, 1, 0))
                End Select
                ' The template's signature rows are written again in the grid's order.
                DeleteTable("dorvolio_sys_sign", "var_id", "=", NullOK(Param(3)), "AND", "int_line", "=", MAX_LINE)
                DGV.EndEdit()
                DGV.Rows().Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) Ds.Tables(0).Rows.Add(NullOK(Param(3)), MAX_LINE, r.Index + 1,
                                                                                               NullOK(r.Cells(1).Value), NullOK(r.Cells(2).Value), NullOK(r.Cells(3).Value),
                                                                                               ToBoolean(r.Cells(0).Value), ToBoolean(r.Cells(4).Value),
                                                                                               ToBoolean(r.Cells(5).Value), ToBoolean(r.Cells(6).Value)))
                Dim A As New MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        Me.Close()
    End Sub

    Public Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            Dim CurRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' The grid button's Tag holds the name of the column it serves.
            Select Case BTN_GRID.Tag
                Case "Employee ID"
                    Using Dlg As New DIALOG
                    With Dlg
                        .UserLinkEmployee = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(CurRow.Cells("Employee ID").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            CurRow.Cells("Employee ID").Value = .dgv.SelectedRows(0).Cells(0).Value
                        End If
                    End With
                    End Using
            End Select
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.ErrorOccur, ex.Message)
        End Try
    End Sub

    Public Sub C_HEADER_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_HEADER.SelectedIndexChanged, C_PRO_PRINT.SelectedIndexChanged
        ' Only the user's changes count, not those of a template being applied.
        If sender.Focused Then
            If sender Is C_HEADER Then
                Call MyVisible()
            Else
                If EditMode Then MyResetSignature() : EditMode = False ' The lines edited on the template left are put back before the next one loads.
                Call MyRefreshProfilePrinting(True)
            End If
        End If
    End Sub

    Public Sub K_LOGO_CheckedChanged(sender As Object, e As EventArgs) Handles K_LOGO.CheckedChanged
        If sender.Focused Then Call MyVisible()
    End Sub

    Public Sub B_LOGO_Click(sender As Object, e As EventArgs) Handles B_LOGO.Click
        Dim Dlg As New OpenFileDialog
        Dlg.Title = "Print Chosen Logo"
        Dlg.Filter = "(Image Files)|*.jpg;*.png;*.bmp;*.gif;*.ico|Jpg, | *.jpg|Png, | *.png|Bmp, | *.bmp|Gif, | *.gif|Ico | *.ico"
        If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then T_LOGO.Text = Dlg.FileName
    End Sub

    ''' <summary>
    ''' Each edit goes straight to dorvolio_sys_sign for the row's template line (cell 7) and
    ''' position, so the report reads it on preview.
    ''' </summary>
    Public Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub ' A template being edited keeps its signature lines until Save.
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub
        With DGV.Rows(e.RowIndex)
            Call UpdateTable("dorvolio_sys_sign", {"var_id", "=", Param(3), "AND", "int_line", "=", .Cells(7).Value, "AND", "int_sortor", "=", e.RowIndex + 1},
                             {"var_desc1", NullOK(.Cells(1).Value), "var_desc2", NullOK(.Cells(2).Value), "var_empid", NullOK(.Cells(3).Value),
                              "tin_per1", ToBoolean(.Cells(4).Value), "tin_per2", ToBoolean(.Cells(5).Value), "tin_per3", ToBoolean(.Cells(6).Value),
                              "tin_display", ToBoolean(.Cells(0).Value)})
            EditMode = True
        End With
    End Sub

    Public Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
        ' Check box columns commit on click, so CellValueChanged fires at once.
        If e.RowIndex <> -1 AndAlso {0, 4, 5, 6}.Contains(e.ColumnIndex) Then DGV.EndEdit()
    End Sub

    Public Sub RPT_IN_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' After a preview the reset is left to Delegate_MyResetSignature.
        If EditMode And PrintMode = False Then Call MyResetSignature()
    End Sub

    Public Sub Delegate_MyResetSignature(sender As Object, e As System.EventArgs)
        ' The wait cursor ends once the report has been read, so the edited signatures were used.
        If EditMode And PrintMode AndAlso TryCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer).Cursor <> Cursors.WaitCursor Then MyResetSignature() : EditMode = False
    End Sub

    ''' <summary>Writes the signature rows loaded at start back over the edited ones.</summary>
    Public Sub MyResetSignature()
        ' While a template is edited, its rows are saved through Save.
        If C_PRO_PRINT.DropDownStyle = ComboBoxStyle.Simple Then Exit Sub
        DGV.EndEdit()
        Dim SelectedCell As DataGridViewCell = (From c As DataGridViewRow In DGV.Rows Select c.Cells(7)).FirstOrDefault
        If Not IsNothing(SelectedCell) Then
            Dim RowCounter As Integer = 0
            Call (From r As DataRow In DTS.Tables(1).Rows
                  Where ToDouble(r.Item(7), 0) = ToDouble(SelectedCell.Value, 0)).ToList.ForEach(Sub(r)
                                                                                                 RowCounter += 1
                                                                                                 Ds.Tables(0).Rows.Add(NullOK(Param(3)), ToDouble(SelectedCell.Value, 0), RowCounter, NullOK(r(1)), NullOK(r(2)), NullOK(r(3)), ToBoolean(r(0)), ToBoolean(r(4)), ToBoolean(r(5)), ToBoolean(r(6)))
                                                                                             End Sub)
            ' AcceptChanges then SetModified makes Update send UPDATEs of the loaded values.
            Ds.Tables(0).AcceptChanges()
            Ds.Tables(0).Rows().Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetModified)
            Dim A As New MySqlCommandBuilder(Da(0))
            Da(0).ContinueUpdateOnError = True
            Da(0).Update(Ds.Tables(0))
        End If
    End Sub
End Class
