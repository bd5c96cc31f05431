' Shows a tree of report groups and reports, lets the user pick a layout, sort field, sort
' direction, currency option and criteria, then opens the chosen report. The tree and each
' report's layout and sort lists come from `_reportData`, which `MyTreeView` loads once from a
' stored procedure. Selecting a report node first restores or records that report's option choices
' in `O1MyTable`, then builds its criteria, both by the slot `MySelectedIndex` gives. Printing
' either opens an Excel report dialog or a viewer window. Both receive user, currency flag,
' default currency, sort text and direction text, then the criteria values, in that order.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports System.IO
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class RPT_CTRL
    Inherits System.Windows.Forms.Form

    Friend WithEvents T_TREE As System.Windows.Forms.TreeView
    Friend WithEvents ControlPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents C_NAME As System.Windows.Forms.ComboBox
    Friend WithEvents C_SORT As System.Windows.Forms.ComboBox
    Friend WithEvents C_SORT_1 As System.Windows.Forms.ComboBox
    Friend WithEvents M_PRINT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLEAR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents K_CUR As System.Windows.Forms.CheckBox
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Table 0 holds groups with a Status column. Table 1 holds reports: the first three columns
    ''' are node key, text and image key, and var_modid, var_name_rep, SD1 and SDSO1 feed
    ''' `MyReportOption`.
    ''' </summary>
    Dim _reportData As DataSet
    Dim OMyTable() As MyTable
    ''' <summary>
    ''' One slot per report index, left Nothing until that report is first selected.
    ''' `MyReportOption` then stores name, sort, direction and currency choices here in that order.
    ''' </summary>
    Dim O1MyTable() As MyTable
    ''' <summary>
    ''' Default currency id, taken from the first currency row flagged tin_default = 1, or "USD"
    ''' when no such row exists.
    ''' </summary>
    Dim P_CUR As String
    ''' <summary>
    ''' Appended to each viewer window's Tag so repeated prints stay distinct. For example, a second
    ''' print of "Sales" gets the Tag "Sales2".
    ''' </summary>
    Dim IncNum As Integer

    Public Sub New()
        Me.InitializeComponent()

        ControlPanel.AutoScroll = True
        ControlPanel.HorizontalScroll.Visible = False
        ' Right padding the width of a vertical scrollbar keeps criteria controls from sitting
        ' under it.
        ControlPanel.Padding = New Padding(0, 0, SystemInformation.VerticalScrollBarWidth, 0)

        Dim dt As DataTable = CustomModule.GetTable("dorvolio_mt_cur", "var_id", Nothing, New Object() {"tin_default", "=", 1}, Nothing, Nothing)
        If dt.Rows.Count > 0 Then P_CUR = dt(0)(0) Else P_CUR = "USD"


        Call Me.MyTreeView()
        Dim MyLengtr As Integer = Me.MyTotalIndex()
        ' `MyLengtr` is an upper bound, so each array has `MyLengtr` + 1 slots.
        Dim MyArr0(MyLengtr) As MyTable
        Dim MyArr1(MyLengtr) As MyTable
        OMyTable = MyArr0
        O1MyTable = MyArr1
    End Sub


    Public Sub MyTreeView()

        Dim security As New DORVOLIOSecurity

        Me._reportData = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_TREE", New Object() {"P1", Custom_Client})
        For Each statusRow As DataRow In _reportData.Tables(0).Rows
            Dim serverKey As String = security.MyDec(ServerMac)
            ' A group is shown when its Status equals the master value. Otherwise it is shown when
            ' decoding Status, removing the decoded server key and decoding again gives anything
            ' other than "0".
            If statusRow("Status") = "<MASTER_STATUS_KEY>" Or Not (security.MyDec(security.MyDec(statusRow("Status")).Replace(serverKey, "")) = "0") Then
                Dim parentNode As TreeNode = T_TREE.Nodes.Add(statusRow(0))
                ' Every report row in table 1 is tested against the group's decoded status and the
                ' server key. Only rows passing `Check_Substring` become children of this group.
                Dim DRW = (From DR2 In _reportData.Tables(1).Rows.Cast(Of DataRow)() Where CustomModule.Check_Substring(security.MyDec(statusRow("Status")), DR2(0), serverKey)).ToList()
                DRW.ForEach(Sub(DR2) parentNode.Nodes.Add(DR2(0), DR2(1), DR2(2)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' P1 is the report's node key (var_modid) and P2 its slot in `O1MyTable`.
    ''' </summary>
    Public Sub MyReportOption(ByVal P1 As String, ByVal P2 As Integer)

        Dim DT_Name As New DataTable
        Dim DT_Sort As New DataTable

        DT_Name.Columns.Add("var_id")
        DT_Name.Columns.Add("var_name")

        DT_Sort.Columns.Add("var_id")
        DT_Sort.Columns.Add("var_name")

        C_SORT_1.DataSource = New String() {"A-Z", "Z-A"}
        K_CUR.Checked = False

        Dim DR As DataRow = _reportData.Tables(1).Select("var_modid = '" & P1 & "'").FirstOrDefault
        If Not IsNothing(DR) Then
            ' var_name_rep lists report file names and SD1 their display names, both
            ' semicolon-separated and paired by position. For example, "a.rpt;b.rpt" with
            ' "Summary;Detail" gives two rows. SD1 needs at least as many parts as var_name_rep,
            ' or the indexing throws and the caller shows the message.
            Dim A_F As String() = CustomModule.NullOK(DR("var_name_rep")).Split(";")
            Dim A_T As String() = CustomModule.NullOK(DR("SD1")).Split(";")
            For X As Integer = 0 To A_F.Length - 1
                DT_Name.Rows.Add(A_F(X), A_T(X))
            Next

            C_NAME.DataSource = DT_Name
            C_NAME.ValueMember = "var_id"
            C_NAME.DisplayMember = "var_name"
            ' SDSO1 holds one comma list per layout, separated by semicolons, and the list for the
            ' selected layout fills `C_SORT`. For example, "Date,No;Code" with layout 1 gives just
            ' "Code".
            C_SORT.DataSource = (CustomModule.NullOK(DR("SDSO1")).Split(";")(C_NAME.SelectedIndex)).Split(",")
        End If

        ' The first visit records the current selections; later visits put back what was recorded,
        ' in the same four-field order.
        If IsNothing(O1MyTable(P2)) Then
            O1MyTable(P2) = New MyTable()
            O1MyTable(P2).Data.Add(New MyField With {.Value = C_NAME.SelectedIndex})
            O1MyTable(P2).Data.Add(New MyField With {.Value = C_SORT.SelectedIndex})
            O1MyTable(P2).Data.Add(New MyField With {.Value = C_SORT_1.SelectedIndex})
            O1MyTable(P2).Data.Add(New MyField With {.Value = K_CUR.Checked})
        Else
            C_NAME.SelectedIndex = O1MyTable(P2).Data(0).Value
            C_SORT.SelectedIndex = O1MyTable(P2).Data(1).Value
            C_SORT_1.SelectedIndex = O1MyTable(P2).Data(2).Value
            K_CUR.Checked = O1MyTable(P2).Data(3).Value
        End If

        AddHandler C_NAME.SelectedIndexChanged, AddressOf MyComboBoxSelectionChanged1
        AddHandler C_SORT.SelectedIndexChanged, AddressOf MyComboBoxSelectionChanged2
        AddHandler C_SORT_1.SelectedIndexChanged, AddressOf MyComboBoxSelectionChanged3

        AddHandler K_CUR.CheckedChanged, AddressOf MyCheckBoxCheckChanged
    End Sub


    Public Sub MyTree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles T_TREE.AfterSelect
        Try
            ' Clears the previous report's criteria controls before anything is rebuilt.
            ControlPanel.Controls.Clear()

            K_CUR.Enabled = True
            If T_TREE.SelectedNode.Level > 0 Then
                ' Reports under these groups never offer the currency option, so it is forced off.
                If {"Inventory Control", "Fixed Asset", "Financial Statements", "Job/Project Costing"}.Contains(T_TREE.SelectedNode.Parent.Text) Then
                    K_CUR.Checked = False
                    K_CUR.Enabled = False
                End If

                ' Options are restored before criteria are built, and both use the same slot
                ' index.
                MyReportOption(T_TREE.SelectedNode.Name, MySelectedIndex())
                MyInitializeCriteria(T_TREE.SelectedNode.Name, MySelectedIndex())
            Else

                ' A group node has no report, so the option lists are unbound.
                C_NAME.DataSource = Nothing
                C_SORT.DataSource = Nothing
                C_SORT_1.DataSource = Nothing
                K_CUR.Checked = False
                If {"Inventory Control", "Fixed Asset", "Financial Statements", "Job/Project Costing"}.Contains(T_TREE.SelectedNode.Text) Then
                    K_CUR.Checked = False
                    K_CUR.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' Any error while switching nodes is only shown to the user; the form stays open.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, AppMsg)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the tin_exc flag for the report id. It returns False when no row exists or any error
    ''' occurs.
    ''' </summary>
    Public Function IsExcelReport(ByVal RPT_NAME) As Boolean
        Dim EXC As Boolean = False
        Try
            Dim DT As DataTable = CustomModule.GetTable("dorvolio_sys_per_rep", "COALESCE(tin_exc,0)", Nothing, New Object() {"var_modid", "=", RPT_NAME}, Nothing, Nothing)
            If DT.Rows.Count > 0 Then EXC = CustomModule.ToBoolean(DT(0)(0))
        Catch ex As Exception
        End Try
        Return EXC
    End Function


    ''' <summary>
    ''' Print and Clear exit early, so any other sender, the Close item, closes the form.
    ''' </summary>
    Public Sub MyPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_PRINT.Click, M_CLOSE.Click, M_CLEAR.Click
        If sender Is M_PRINT Then
            If T_TREE.SelectedNode Is Nothing OrElse T_TREE.SelectedNode.Level = 0 Then MsgBox("Select a report.", MsgBoxStyle.Exclamation, AppMsg) : Exit Sub
            ' A True result from `MyPermission` ends the command without printing.
            If CustomModule.MyPermission(FrmRep.RPT_CTRL, Permission.SELECT1, UCase(T_TREE.SelectedNode.Name)) Then Exit Sub

            If IsExcelReport(T_TREE.SelectedNode.Name) Then
                ' Parameters are flat name/value pairs: D1 user, D2 currency flag as 0 or 1, D3
                ' default currency, D4 sort text and D5 direction text. Criteria then follow as
                ' P1, P2 and so on, so three criteria values add P1 to P3.
                Dim AParam As New List(Of Object)
                AParam.Add("D1")
                AParam.Add(UID)
                AParam.Add("D2")
                AParam.Add(System.Convert.ToInt16(K_CUR.Checked))
                AParam.Add("D3")
                AParam.Add(P_CUR)
                AParam.Add("D4")
                AParam.Add(C_SORT.Text.Trim())
                AParam.Add("D5")
                AParam.Add(C_SORT_1.Text.Trim())


                Dim AV As ArrayList = MyParamValue(T_TREE.SelectedNode.Name)
                Dim ID As Integer = 1
                For Each V As Object In AV
                    AParam.Add("P" & ID)
                    AParam.Add(V)
                    ID += 1
                Next


                Dim FRM As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.Excel_Report, IE.SYS_IE.FORM_NAME.XLS_SHW_REP, C_NAME.Text.Trim())
                FRM.Text = C_NAME.Text.Trim()
                FRM.RPT_PARAM = AParam.ToArray
                FRM.RPT_ID = T_TREE.SelectedNode.Name
                ' Receives the selected layout index, not its text.
                FRM.RPT_NAME = C_NAME.SelectedIndex
                FRM.RPT_TYPE = RPT_OPTION.EXCELPRINT
                FRM.ShowDialog()
                Exit Sub
            End If

            ' `C_NAME`'s value is a file name from var_name_rep, looked up under File\RPT in the
            ' startup folder.
            Dim RepPath As String = Application.StartupPath & "\File\RPT\" & C_NAME.SelectedValue

            ' Incremented before the existence check, so a missing file still advances the
            ' counter.
            IncNum += 1
            If CustomModule.FileExists(RepPath) Then
                Dim frm As New CrystalView()
                With frm
                    .MdiParent = F
                    .Text = C_NAME.Text.Trim()
                    .Name = T_TREE.SelectedNode.Name
                    .Tag = C_NAME.Text.Trim() & IncNum
                    .RepPath = RepPath
                    ' `ValueDefault` follows the same order as D1 to D5 without names, and `Value`
                    ' receives the criteria values.
                    .ValueDefault.Add(UID)
                    .ValueDefault.Add(System.Convert.ToInt16(K_CUR.Checked))
                    .ValueDefault.Add(P_CUR)
                    .ValueDefault.Add(C_SORT.Text.Trim())
                    .ValueDefault.Add(C_SORT_1.Text.Trim())


                    Dim AV As ArrayList = MyParamValue(T_TREE.SelectedNode.Name)
                    For Each V As Object In AV
                        .Value.Add(V)
                    Next

                    ' Registers the window with the main form F under its Name, unique Tag and
                    ' Text.
                    F.AddToOpenWindows(.Name, .Tag, .Text)
                    .BringToFront()
                    .Show()
                    ' Set after Show so the viewer opens with its tool panel hidden.
                    .ReportViewer.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
                End With

            Else
                MsgBox("File not found.", MsgBoxStyle.Exclamation, AppMsg)
            End If
            Exit Sub
        End If

        If sender Is M_CLEAR Then
            If T_TREE.SelectedNode IsNot Nothing AndAlso T_TREE.SelectedNode.Level > 0 Then
                ControlPanel.Controls.Clear()
                Dim IntIndex As Integer = MySelectedIndex()
                ' Empties the stored data for this report's slot before criteria are rebuilt, so
                ' the rebuilt controls start from nothing.
                OMyTable(IntIndex).Data.Clear()
                MyInitializeCriteria(T_TREE.SelectedNode.Name, IntIndex)
            End If

            Exit Sub
        End If

        Me.Close()

    End Sub
End Class
