' Sets up the item master form: its grids, the item-number prefix list, the category and option
' controls, and one option row in DGV1 for each combination of ticked tree nodes. The constructor
' sets grid columns, number formats and the header query fields, then loads the prefixes and the
' data adapter. Sub_ControlLoad builds the option check boxes, the type radio buttons and one tree
' view. Each tick change in that tree calls Sub_GenerateProducts, which gathers the ticked nodes
' per tree and has Function_Recursive form their cross product before filling DGV1.
' Function_AllowSave gates saving and stores the chosen category in Var_Category.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CustomClass
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.ComTypes
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient

Partial Public Class MT_ITE_MAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, so handlers on it follow whatever button it points to; the constructor
    ''' points it at the grid's att_Button.
    ''' </summary>
    Private WithEvents Var_Button As System.Windows.Forms.Button

    Sub New()
        InitializeComponent()
        ' Must come after InitializeComponent, since DGV1 exists only from then on.
        Var_Button = DGV1.att_Button

        With DGV1
            ' Eleven headers with eleven widths; the blank first column, Inventory and Delivery
            ' become check-box columns. These positions fix the indexes used below: 6 is Price, 8
            ' and 9 are Min and Max Delivery, 10 is Item ID.
            CustomModule.GridHeader(DGV1, {"", "Option Code", "Option", "Inventory", "Barcode", "Item Code", "Price", "Delivery", "Min Delivery", "Max Delivery", "Item ID"}, {4, 10, 15, 7, 10, 10, 10, 7, 8, 8, 11}, {"", "Inventory", "Delivery"}, {CustomModule.ColumnType.CheckBox, CustomModule.ColumnType.CheckBox, CustomModule.ColumnType.CheckBox}, Nothing)
            CustomModule.GridHeader(DGV2, {"Key", "Value"}, {25, 25})
            CustomModule.GridHeader(DGV3, {"Key", "Value"}, {25, 25})
        End With

        ' Added after the header columns, so its index is 11, but DisplayIndex 1 shows it right
        ' after the check-box column.
        Dim cImage As New DataGridViewImageColumn
        With cImage
            .Name = "Image"
            .HeaderText = ""
            .DisplayIndex = 1
            .Width = 80
            .Resizable = DataGridViewTriState.[False]
            .ImageLayout = DataGridViewImageCellLayout.Zoom
        End With
        DGV1.Columns.Add(cImage)
        ' The column named by an empty string is the leading check-box column from the header
        ' list.
        DGV1.Columns("").Resizable = DataGridViewTriState.[False]
        ' Stays hidden; it holds the code Sub_GenerateProducts writes next to the visible Option
        ' text.
        DGV1.Columns("Option Code").Visible = False
        DGV1.Columns("Option").ReadOnly = True

        ' Editing stays disabled until a record is loaded or started.
        Call Sub_ControlEnable(False)

        ' Header query settings: the six selected expressions are listed in the same order as the
        ' six controls in Var_Control. COALESCE turns nulls into an empty string or 0, so each
        ' control gets a value.
        Var_TableName = "sm_ite T1"
        Var_OrderBy = "T1.var_id"
        Var_Field = "T1.`var_id`, " & _
                    "COALESCE(T1.`var_name`, ''), " & _
                    "COALESCE(T1.`var_groupid`, ''), " & _
                    "COALESCE(T1.`var_uomid`, ''), " & _
                    "COALESCE(T1.`tin_inactive`, 0), " & _
                    "COALESCE(T1.`var_prefix`, '')"
        Var_Control = {T_ID, T_NAME_EN, T_GRO, T_UOM, K_INC, C_PREFIX}
        Var_Where = Nothing

        ' Decimal places for quantity and price come from the first row; with no rows the two
        ' fields keep their current values.
        Dim DS As DataSet = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", {"P1", "DEC_FUN", "P2", ""})
        If DS.Tables(0).Rows.Count > 0 Then
            Var_Decimal_Qty = DS.Tables(0)(0).Item("int_qty")
            Var_Decimal_Price = DS.Tables(0)(0).Item("int_price")
        End If
        ' Price (column 6) uses the price precision and Min/Max Delivery (8, 9) the quantity
        ' precision; with 2 price decimals the format string is N2.
        DGV1.IsNumberDoubleIndex = {6, 8, 9}
        DGV1.IsNumberDoubleFormatIndex = {"N" & Var_Decimal_Price, "N" & Var_Decimal_Qty, "N" & Var_Decimal_Qty}
        ' The Item ID column (index 10) gets the grid's button.
        DGV1.ShowButtonIndex = {10}

        Call Prefix()

        ' One adapter for the seven listed tables, working on Var_DataSet.
        Var_Adapter = CustomModule.MySqlDataAdapter({"sm_ite_det", "sm_ite_attr", "sm_ite_spec", "sm_ite_thumb", "dorvolio_mt_ite", _
                                                     "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri"}, "MT_ITE_MAIN", New String() {}, Var_DataSet)

    End Sub

    Private WithEvents T_PIC As New TextBox
    ''' <summary>
    ''' Rebinds on each open so prefixes added elsewhere appear without reopening the form (not
    ''' while the list is open, where the click picks an item).
    ''' </summary>
    Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C_PREFIX.MouseDown
        If Not TryCast(sender, ComboBox).DroppedDown Then Call Prefix_Refresh(TryCast(sender, ComboBox))
    End Sub
    ''' <summary>
    ''' Binds C_PREFIX to the prefix rows of module MT-ITE, shows Format, then selects the default
    ''' the database function returns for the current user. CopyToDataTable raises an exception on
    ''' an empty sequence, so at least one MT-ITE row must exist.
    ''' </summary>
    Sub Prefix()
        With C_PREFIX
            Dim Data_Source As System.Data.DataTable = CustomModule.GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
            .DataSource = (From rw In (From rwDr As DataRow In Data_Source.Rows)
                           Where rw.Item("Module Id") = "MT-ITE" Select rw).CopyToDataTable
            .DisplayMember = "Format"
            .ValueMember = "Module Id"
            .SelectedValue = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", {"P1", CustomModule.UID, "P2", "MT-ITE"})
        End With
    End Sub
    ''' <summary>
    ''' Same binding as Prefix, but keeps what the user typed. Rebinding resets the text, so the
    ''' trimmed text is saved first, put back, then selected so the next keystroke replaces it.
    ''' </summary>
    Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim Data_Source As System.Data.DataTable = CustomModule.GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        Dim dataText As String = Cmb.Text.Trim()
        Cmb.DataSource = (From rw In (From rwDr As DataRow In Data_Source.Rows)
                          Where rw.Item("Module Id") = "MT-ITE" Select rw).CopyToDataTable
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = dataText
        Cmb.SelectAll()
    End Sub
    ''' <summary>
    ''' Builds the cross product of the lists in p_loops: one control from each list per
    ''' combination, in the lists' order. It works from the last list back, putting each of its
    ''' elements in front of every combination built so far, then recurses on the remaining lists.
    ''' Example: [[a,b],[c,d]] first gives [[c],[d]], then [[a,c],[a,d],[b,c],[b,d]]. Callers pass
    ''' p_first as Nothing, so an empty p_loops returns Nothing.
    ''' </summary>
    Function Function_Recursive(ByVal p_loops As List(Of List(Of Control)), ByVal p_first As List(Of List(Of Control))) As List(Of List(Of Control))
        ' Copies the outer and inner lists, so removing the last list never changes the caller's
        ' p_loops.
        Dim L_loops As New List(Of List(Of Control))
        p_loops.ForEach(Sub(sel)
                            Dim newloop As List(Of Control) = sel.ToList()
                            L_loops.Add(newloop)
                        End Sub)
        If p_loops.Count = 0 Then
            Return p_first
        Else
            Dim New_Loop As New List(Of Control)
            Dim var_result As New List(Of List(Of Control))
            Dim var_result_s As New List(Of List(Of Control))
            ' The last list is taken and dropped from the copy, so each recursion handles one list
            ' fewer and stops at zero.
            Dim var_last = L_loops.LastOrDefault
            L_loops.RemoveAt(L_loops.Count - 1)
            For index = 0 To var_last.Count - 1
                Dim A1 As Control = var_last(index)
                If IsNothing(p_first) Then
                    New_Loop = New List(Of Control)
                    New_Loop.Add(A1)
                    var_result.Add(New_Loop)
                Else
                    For index_s = 0 To p_first.Count - 1
                        New_Loop = New List(Of Control)
                        p_first(index_s).ForEach(Sub(A2)
                                                     New_Loop.Add(A2)
                                                 End Sub)
                        ' A1 goes in front, so lists earlier in p_loops end up earlier in each
                        ' combination.
                        New_Loop.Insert(0, A1)
                        var_result_s.Add(New_Loop)
                    Next
                End If
            Next
            ' The first pass seeds the combinations and later passes replace them. On a later
            ' pass, an empty last list leaves var_result_s empty, so p_first is kept.
            If IsNothing(p_first) Then p_first = var_result
            If var_result_s.Count > 0 Then p_first = var_result_s
            Return Function_Recursive(L_loops, p_first)
        End If
    End Function
    ''' <summary>
    ''' Returns True when the save must stop and False when every check passes, stopping at the
    ''' first failure. Edits in progress in the three grids are committed first so their cell values
    ''' count. The checks run in this order: group, prefix, unit of measure, category, then empty
    ''' keys in DGV2 and DGV3. As a side effect, a passing category check stores the category in
    ''' Var_Category.
    ''' </summary>
    Function Function_AllowSave() As Boolean
        DGV1.EndEdit()
        DGV2.EndEdit()
        DGV3.EndEdit()
        ' An empty group is allowed; a filled one is checked against dorvolio_mt_ite_gro rows
        ' whose inactive flag is 0 or null.
        If T_GRO.Text.Trim <> "" Then
            If CustomModule.InvalidTextBoxDatabase(T_GRO, {"Item Group"}, "dorvolio_mt_ite_gro", "var_id", {"var_id", "=", T_GRO.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True
        End If
        If CustomModule.InvalidComboBox(C_PREFIX, {"Number Prefix"}) Then Return True
        ' Unlike the group, this check runs even when the text is empty, against dorvolio_mt_uom
        ' rows whose inactive flag is 0 or null.
        If CustomModule.InvalidTextBoxDatabase(T_UOM, {"Unit of Measure"}, "dorvolio_mt_uom", "var_id", {"var_id", "=", T_UOM.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True

        ' The category is the text after the last colon in the Tag of the checked type radio
        ' button in GB1. None checked means no category.
        Dim LCtrlValue = (From DescCtrl As Control In GB1.Controls Where DescCtrl.Tag IsNot Nothing AndAlso CType(DescCtrl, RadioButton).Checked).Select(Function(sel) CStr(sel.Tag).Split(":"c).LastOrDefault).LastOrDefault
        If IsNothing(LCtrlValue) Then
            CustomModule.Loading_Message(3, CustomModule.MSG_KEY._Invalid, {"Category"})
            Return True
        Else
            ' Kept in the form field, so calling this function changes state even though it only
            ' reports validity.
            Var_Category = LCtrlValue
        End If

        ' The first specification row with an empty key blocks the save (the grid's empty new-entry
        ' row is none), and the grid is brought into view at that cell.
        Dim DGV2Result = (From row As DataGridViewRow In DGV2.Rows Where Not row.IsNewRow AndAlso row.Cells(0).Value Is Nothing).Select(Function(sel) sel.Cells(0)).FirstOrDefault
        If IsNothing(DGV2Result) = False Then
            CustomModule.Loading_Message(3, CustomModule.MSG_KEY._Required, {"Specific"})
            TC.SelectedTab = TP3
            DGV2.Focus()
            DGV2.CurrentCell = DGV2Result
            Return True
        End If

        ' Same rule for the package grid, reached only when the specification grid passed.
        Dim DGV3Result = (From row As DataGridViewRow In DGV3.Rows Where Not row.IsNewRow AndAlso row.Cells(0).Value Is Nothing).Select(Function(sel) sel.Cells(0)).FirstOrDefault
        If IsNothing(DGV3Result) = False Then
            CustomModule.Loading_Message(3, CustomModule.MSG_KEY._Required, {"Package"})
            TC.SelectedTab = TP4
            DGV3.Focus()
            DGV3.CurrentCell = DGV3Result
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Turns the header fields, tabs, category box and prefix on or off, together with the save,
    ''' delete, copy and attach menu items.
    ''' </summary>
    Sub Sub_ControlEnable(ByVal p_bool As Boolean)
        CustomModule.EnableCtrl(p_bool, {T_GRO, B_GRO, T_NAME_EN, T_UOM, B_UOM, TC, GB1, K_INC, C_PREFIX})
        CustomModule.EnableCtrl(p_bool, {M_SAVE, M_DELETE, M_COPY, M_COPY_1, M_COPY_2, M_ATTACH})
    End Sub
    Sub Sub_ControlClear()
        CustomModule.ClearCtrl({T_GRO, T_NAME_EN, T_UOM, K_INC, DGV1, DGV2, DGV3}, True)
        ' Placeholder shown for a record that is not yet saved; the Tag of M_SAVE is cleared with
        ' it.
        T_ID.Text = "****NEW***"
        M_SAVE.Tag = Nothing

        ' Only the nodes' ticks are cleared. The tree controls and their nodes stay in the panel.
        SC1.Panel1.Controls.Cast(Of Control).ToList.ForEach(Sub(sel)
                                                                ' Only top-level nodes are unticked, and each change
                                                                ' raises AfterCheck, so Sub_GenerateProducts reruns
                                                                ' once per ticked node.
                                                                If TypeOf sel Is TreeView Then CType(sel, TreeView).Nodes.Cast(Of TreeNode).ToList.ForEach(Sub(n) n.Checked = False)
                                                            End Sub)
        ' Unchecks every tagged control in GB1, so Function_AllowSave reports no category until
        ' one is picked again.
        GB1.Controls.Cast(Of Control).Where(Function(C) C.Tag IsNot Nothing).ToList.ForEach(Sub(sel)
                                                                                                CType(sel, RadioButton).Checked = False
                                                                                                If TypeOf sel Is CheckBox Then CType(sel, CheckBox).CheckState = False
                                                                                            End Sub)
    End Sub

    ''' <summary>
    ''' Fills the option check boxes into SC1.Panel1 and the type radio buttons into GB1, and builds
    ''' a tree view for the first type only.
    ''' </summary>
    Sub Sub_ControlLoad()
        ' Fills a tree from rows ordered by tin_id, adds it to SC1.Panel1 and hooks regeneration
        ' to its tick changes. P_Control must be a TreeView.
        Dim LTree = Sub(P_Control As Control, P_DT As System.Data.DataTable, P_LType As String)
                        Dim TagLevel = 1
                        Dim LoadTree As TreeView = P_Control
                        LoadTree.Nodes.Clear()
                        P_DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(cr)
                                                                      Dim Level = cr.Item("tin_id")
                                                                      Dim Text = cr.Item("var_name")
                                                                      ' A row adds a node only when its tin_id differs
                                                                      ' from TagLevel. TagLevel starts at 1 and grows by
                                                                      ' one per added node, without being set to the row's
                                                                      ' id. For ids 1, 2, 3 in order: 1 is skipped, 2 is
                                                                      ' added (counter 2), then 3 is added (counter 3).
                                                                      If TagLevel <> Level Then
                                                                          With P_Control
                                                                              ' TreeBuilder.BuildNode gets the counter, the row's
                                                                              ' id, its name and the tree.
                                                                              Dim treeBuilder As Global.MT.MT_ITE_MAIN.TreeBuilder = New MT_ITE_MAIN.TreeBuilder()
                                                                              LoadTree.Nodes.Add(treeBuilder.BuildNode(TagLevel, Level, Text, LoadTree))
                                                                          End With
                                                                          TagLevel += 1
                                                                      End If
                                                                  End Sub)
                        ' Ticking a node makes the products again.
                        SC1.Panel1.Controls.Add(LoadTree)
                        AddHandler LoadTree.AfterCheck, Sub() Sub_GenerateProducts()
                    End Sub
        ' One check box per row of sm_opt, in tin_id order.
        Dim DT_Options As System.Data.DataTable = CustomModule.GetTable("sm_opt T1", "T1.tin_id, T1.var_name", "T1.tin_id")
        DT_Options.Rows.Cast(Of DataRow).ToList.ForEach(Sub(cr)
                                                            SC1.Panel1.Controls.Add(CustomModule.LoadCheckBoxs(cr.Item("tin_id"), cr.Item("var_name"), 10))
                                                        End Sub)

        Dim DT_Types As System.Data.DataTable = CustomModule.GetTable("sm_typ T1", "tin_id, var_name", "T1.tin_level")
        ' The type radio buttons (the category, tagged with their id) stack in GB1 30 pixels apart
        ' from a top of 10, and Flag limits the tree view to the first type.
        Dim Setting = New With {.LastTop = 10,
                                .TopSpace = 30,
                                .Flag = False}
        ' Each type gets a radio button stacked below the last one. Only the first row, the lowest
        ' tin_level, gets a tree, built from the types whose tin_level equals that row's tin_id.
        DT_Types.Rows.Cast(Of DataRow).ToList.ForEach(Sub(cr)
                                                          GB1.Controls.Add(CustomModule.LoadRadioboxs(CStr(cr.Item("tin_id")), cr.Item("var_name"), Setting.LastTop))
                                                          Setting.LastTop += Setting.TopSpace
                                                          If Setting.Flag = False Then
                                                              LTree(CustomModule.LoadTreeView(cr.Item("tin_id"), cr.Item("var_name") & " Tree View"),
                                                                    CustomModule.GetTable("sm_typ T1", "tin_id, var_name", "T1.tin_id", {"T1.tin_level", "=", cr.Item("tin_id")}),
                                                                    cr.Item("tin_id"))
                                                              Setting.Flag = True
                                                          End If
                                                      End Sub)
    End Sub
    ''' <summary>
    ''' Rebuilds DGV1 from the ticked nodes. Each ticked top-level node of each tree with check
    ''' boxes becomes a one-node TreeView tagged with its tree's Tag, and trees with no ticks are
    ''' left out. The cross product then gives one grid row per combination.
    ''' </summary>
    Sub Sub_GenerateProducts()
        Dim L_loops As New List(Of List(Of Control))
        SC1.Panel1.Controls.Cast(Of Control).Where(Function(f) TypeOf f Is TreeView).Where(Function(f) CType(f, TreeView).CheckBoxes = True).ToList.ForEach(Sub(check)
                                                                                                                                                                 Dim New_Loop As New List(Of Control)
                                                                                                                                                                 CType(check, TreeView).Nodes.Cast(Of TreeNode).ToList.ForEach(Sub(node)
                                                                                                                                                                                                                                   If node.Checked = True Then
                                                                                                                                                                                                                                       ' Wrapping a clone leaves the source tree unchanged
                                                                                                                                                                                                                                       ' and carries the level key, the tree's Tag, along
                                                                                                                                                                                                                                       ' with the node.
                                                                                                                                                                                                                                       Dim NodeView As New TreeView With {.Tag = check.Tag}
                                                                                                                                                                                                                                       NodeView.Nodes.Add(CType(node.Clone, TreeNode))
                                                                                                                                                                                                                                       New_Loop.Add(NodeView)
                                                                                                                                                                                                                                   End If
                                                                                                                                                                                                                               End Sub)
                                                                                                                                                                 If New_Loop.Count > 0 Then
                                                                                                                                                                     L_loops.Add(New_Loop)
                                                                                                                                                                 End If
                                                                                                                                                             End Sub)
        Dim LResult = Function_Recursive(L_loops, Nothing)
        ' Cleared before the Nothing check, so unticking the last node also empties the grid.
        DGV1.Rows.Clear()
        If IsNothing(LResult) Then Exit Sub

        LResult.ForEach(Sub(Checked)
                            ' Read before Rows.Add, while it still points at the new-entry row
                            ' whose place the added row takes.
                            Dim DGV1Row As Integer = DGV1.NewRowIndex
                            DGV1.Rows.Add()
                            ' Declared inside the per-row lambda, so they start again at 0 and
                            ' Nothing for each combination.
                            Dim Current_Level_Key As Integer
                            Dim Current_Level_Value As String
                            Dim Current_Level_Full As String
                            Checked.ForEach(Sub(node)
                                                Dim node_Level_Key As Integer
                                                Dim node_Level_Value As String
                                                Dim node_Level_Full As String
                                                node_Level_Key = CType(node, TreeView).Tag
                                                node_Level_Value = CType(node, TreeView).Nodes(0).Tag
                                                ' For levels other than 1, the label joins two names
                                                ' with a space: the type one level up linked by
                                                ' var_relation_id, then the type whose var_value
                                                ' matches the node's Tag. No match gives an empty
                                                ' label.
                                                If node_Level_Key <> 1 Then
                                                    Dim DT_Full As System.Data.DataTable = CustomModule.GetTable("sm_typ T1", "CONCAT(COALESCE((SELECT T2.var_name FROM sm_typ T2 WHERE T2.tin_level = T1.tin_level - 1 AND T2.tin_id = T1.var_relation_id), ''), ' ', COALESCE(T1.var_name, ''))", "T1.tin_id", {"T1.tin_level", ">=", 2, "AND", "T1.var_value", "=", node_Level_Value})
                                                    node_Level_Full = If(DT_Full.Rows.Count > 0, DT_Full.Rows(0).Item(0).ToString, "")
                                                Else
                                                    node_Level_Full = CType(node, TreeView).Nodes(0).Tag
                                                End If

                                                ' Only the node with the highest level key feeds the
                                                ' row. With equal keys the first one stays, because
                                                ' the test is strict. Example: keys 1 and 3 give the
                                                ' level-3 node's label and code.
                                                If node_Level_Key > Current_Level_Key Then
                                                    Current_Level_Key = node_Level_Key
                                                    Current_Level_Value = node_Level_Value

                                                    Current_Level_Full = node_Level_Full
                                                End If
                                            End Sub)
                            ' If no key in the combination is above 0, both cells get Nothing.
                            DGV1.Item(DGV1.Columns("Option").Index, DGV1Row).Value = Current_Level_Full
                            DGV1.Item(DGV1.Columns("Option Code").Index, DGV1Row).Value = Current_Level_Value
                        End Sub)
    End Sub

End Class
