' One click handler serves the item form's lookup and search buttons and picks its branch by
' checking which button raised the event. Most lookup branches open a DIALOG and give it a stored
' procedure name plus two parameters: the trimmed current text and a "TRUE"/"FALSE" flag. On OK
' they copy cells from the first selected grid row into the matching textboxes. Choosing an item
' group also clears every account code/name pair and refills them from the group's account
' settings. The two search branches bind DGV4 or DGV6 to a procedure's first result table, then
' mark numeric-looking columns for right alignment and number formatting. Any exception ends up in
' a warning message.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports CustomClass
Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles 23 buttons. Each branch compares sender by reference with Is, so exactly one branch
    ''' runs per click. A button listed in Handles that has no matching branch does nothing. A new
    ''' button needs both a Handles entry and its own ElseIf branch.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_SEARCH.Click, B_DD.Click, B_AD.Click, B_DE.Click, B_UR.Click, B_IU.Click, B_IA.Click, B_REV_RET.Click, B_REV.Click, B_IC.Click, B_COGS.Click, B_AC5.Click, B_AC4.Click, B_AC3.Click, B_AC2.Click, B_AC1.Click, B_VEN.Click, B_UOM.Click, B_LOC.Click, B_ITE_OTL.Click, B_ITE_GRO.Click, B_ID.Click, B_SEARCH1.Click
        ' Every branch runs inside this Try. Failures such as an OK result with no selected row,
        ' or a missing named column, skip the rest of the branch and are reported by the Catch.
        Try
            ' Only the item ID lookup passes "FALSE" as its second dialog parameter. Every other
            ' lookup here passes "TRUE".
            If sender Is B_ID Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    .Pro_Param.Add("FALSE")
                    If .ShowDialog = DialogResult.OK Then
                        ' SelectedRows(0) throws if the dialog returns OK with nothing selected.
                        ' The exception goes to the Catch below.
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' The index for the chosen ID is written into ARR_INDEX(3) before B_N is
                        ' clicked. Whatever B_N's handler does therefore runs after that slot
                        ' holds the new value. Reversing the two lines would run it against the
                        ' old index.
                        ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", row.Cells(0).Value, "")
                        Call B_N.PerformClick()
                    End If
                End With
                End Using
            ElseIf sender Is B_ITE_GRO Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO"
                    .Pro_Param.Add(T_ITE_GRO.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' The group code comes from column 0, but type and prefix are read by
                        ' column name. The group dialog's result set must contain columns named
                        ' "Item Group Type" and "Prefix Number", or this throws.
                        T_ITE_GRO.Text = row.Cells(0).Value
                        C_TYPE.SelectedItem = row.Cells("Item Group Type").Value
                        ' Prefix goes through NullOK, unlike the group type on the line above,
                        ' which is assigned as read.
                        C_PREFIX.SelectedValue = NullOK(row.Cells("Prefix Number").Value)
                        ' Clears all fifteen account code/name pairs before the refill. An account
                        ' with no setting for the new group is left blank instead of keeping the
                        ' previous group's value.
                        ClearCtrl(New Control() {T_IC, T_IC_NAME, T_REV, T_REV_NAME, T_REV_RET, T_REV_RET_NAME, T_COGS, T_COGS_NAME, T_AC1, T_AC1_NAME, T_AC2, T_AC2_NAME, T_AC3, T_AC3_NAME, T_AC4, T_AC4_NAME, T_AC5, T_AC5_NAME, T_IA, T_IA_NAME, T_IU, T_IU_NAME, T_UR, T_UR_NAME, T_DD, T_DD_NAME, T_AD, T_AD_NAME, T_DE, T_DE_NAME}, True)
                        ' Limits the query to the group-level setting types. Rows of type AP-GRO
                        ' or AR-GRO come back, but no Case below handles them, so they change no
                        ' field.
                        Dim type() = New Object() {"IC-GRO", "IC-IA-GRO", "IC-IU-GRO", "COGS-GRO", "AP-GRO", "AR-GRO", "REVENUE-GRO", "REVENUE_RETURN-GRO", "UNEARNED_REVENUE-GRO", "DEFERRED_DISCOUNT-GRO", "FA_ACCU_DEPRE-GRO", "FA_DEPRE_EXP-GRO"}
                        ' Rows are filtered by group ID and the type list. COALESCE turns NULLs
                        ' into '', so the Text assignments below never see DBNull. The LEFT JOIN
                        ' keeps a setting whose account ID has no row in dorvolio_mt_acc; its name
                        ' then comes back as ''.
                        Dim dt As DataTable = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id", "COALESCE(T1.var_type,'') AS 'var_type',COALESCE(T1.var_subgroupid,'') AS 'var_subgroupid',COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'", Nothing, New Object() {"T1.var_groupid", "=", T_ITE_GRO.Text.Trim, "AND", "T1.var_type", "IN", type}, Nothing, Nothing)
                        ' Rows are applied in returned order. If two rows map to the same textbox,
                        ' the later one wins.
                        For Each r As DataRow In dt.Rows
                            ' For example, a row ("COGS-GRO", "AC3", accid, name) fills T_AC3 and
                            ' T_AC3_NAME, while ("REVENUE-GRO", anything, accid, name) fills T_REV
                            ' and T_REV_NAME.
                            Select Case r("var_type")
                                Case "COGS-GRO"
                                    ' Only COGS rows use the subgroup. "NA" fills the main COGS
                                    ' pair and AC1 to AC5 fill the five extra pairs. Any other
                                    ' subgroup value is ignored.
                                    Select Case r("var_subgroupid")
                                        Case "NA"
                                            T_COGS.Text = r("var_accid") : T_COGS_NAME.Text = r("var_name")
                                        Case "AC1"
                                            T_AC1.Text = r("var_accid") : T_AC1_NAME.Text = r("var_name")
                                        Case "AC2"
                                            T_AC2.Text = r("var_accid") : T_AC2_NAME.Text = r("var_name")
                                        Case "AC3"
                                            T_AC3.Text = r("var_accid") : T_AC3_NAME.Text = r("var_name")
                                        Case "AC4"
                                            T_AC4.Text = r("var_accid") : T_AC4_NAME.Text = r("var_name")
                                        Case "AC5"
                                            T_AC5.Text = r("var_accid") : T_AC5_NAME.Text = r("var_name")
                                    End Select
                                ' Every other setting type ignores var_subgroupid and fills one
                                ' fixed pair.
                                Case "IC-GRO"
                                    T_IC.Text = r("var_accid") : T_IC_NAME.Text = r("var_name")
                                Case "IC-IA-GRO"
                                    T_IA.Text = r("var_accid") : T_IA_NAME.Text = r("var_name")
                                Case "IC-IU-GRO"
                                    T_IU.Text = r("var_accid") : T_IU_NAME.Text = r("var_name")
                                Case "REVENUE-GRO"
                                    T_REV.Text = r("var_accid") : T_REV_NAME.Text = r("var_name")
                                Case "REVENUE_RETURN-GRO"
                                    T_REV_RET.Text = r("var_accid") : T_REV_RET_NAME.Text = r("var_name")
                                Case "UNEARNED_REVENUE-GRO"
                                    T_UR.Text = r("var_accid") : T_UR_NAME.Text = r("var_name")
                                Case "DEFERRED_DISCOUNT-GRO"
                                    T_DD.Text = r("var_accid") : T_DD_NAME.Text = r("var_name")
                                Case "FA_ACCU_DEPRE-GRO"
                                    T_AD.Text = r("var_accid") : T_AD_NAME.Text = r("var_name")
                                Case "FA_DEPRE_EXP-GRO"
                                    T_DE.Text = r("var_accid") : T_DE_NAME.Text = r("var_name")
                            End Select
                        Next
                    End If
                End With
                End Using
            ElseIf sender Is B_UOM Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
                    .Pro_Param.Add(T_UOM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' Unit of measure sets only the code. There is no name field to fill.
                        T_UOM.Text = row.Cells(0).Value
                    End If
                End With
                End Using
            ElseIf sender Is B_VEN Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                    .Pro_Param.Add(T_VEN.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' Vendor lookup also sets only the code from column 0.
                        T_VEN.Text = row.Cells(0).Value
                    End If
                End With
                End Using
            ElseIf sender Is B_IC Then
                ' Each account button uses the same account procedure and differs only in which
                ' code/name pair it targets. Column 0 holds the code and column 1 the name.
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_IC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_IC.Text = row.Cells(0).Value
                        ' The name goes through NullOK because the account's name cell may be
                        ' empty. The code on the line above is assigned as read.
                        T_IC_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_REV Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_REV.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_REV.Text = row.Cells(0).Value
                        ' Same account pattern, targeting the revenue pair.
                        T_REV_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_REV_RET Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_REV_RET.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_REV_RET.Text = row.Cells(0).Value
                        ' Same account pattern, targeting the revenue-return pair.
                        T_REV_RET_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_COGS Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_COGS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_COGS.Text = row.Cells(0).Value
                        ' Picking COGS here sets only the main pair. The AC1 to AC5 pairs keep
                        ' their current values.
                        T_COGS_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_AC1 Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_AC1.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_AC1.Text = row.Cells(0).Value
                        T_AC1_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_AC2 Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_AC2.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_AC2.Text = row.Cells(0).Value
                        T_AC2_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_AC3 Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_AC3.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_AC3.Text = row.Cells(0).Value
                        T_AC3_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_AC4 Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_AC4.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_AC4.Text = row.Cells(0).Value
                        T_AC4_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_AC5 Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_AC5.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_AC5.Text = row.Cells(0).Value
                        ' The five AC buttons each target only their own numbered pair.
                        T_AC5_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_IA Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_IA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_IA.Text = row.Cells(0).Value
                        T_IA_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_IU Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_IU.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_IU.Text = row.Cells(0).Value
                        ' Same account pattern, targeting the IU pair.
                        T_IU_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_UR Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_UR.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_UR.Text = row.Cells(0).Value
                        T_UR_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_DD Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_DD.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_DD.Text = row.Cells(0).Value
                        ' Same account pattern, targeting the DD pair.
                        T_DD_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_AD Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_AD.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_AD.Text = row.Cells(0).Value
                        T_AD_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_DE Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_DE.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_DE.Text = row.Cells(0).Value
                        ' Same account pattern, targeting the DE pair.
                        T_DE_NAME.Text = NullOK(row.Cells(1).Value)
                    End If
                End With
                End Using
            ElseIf sender Is B_LOC Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(T_LOC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' The location code set here is also passed as P2 by the B_SEARCH1 branch
                        ' below.
                        T_LOC.Text = row.Cells(0).Value
                    End If
                End With
                End Using
            ElseIf sender Is B_SEARCH Then
                ' GetProcedure takes alternating name/value pairs. The checked states of C_LIST1
                ' items 1 through 14 go in as P6 to P19; item 0 is not passed. Using .Date drops
                ' the time of day from both range bounds. Only the first result table is bound.
                With DGV4
                    .DataSource = GetProcedure("DORVOLIO_PRO_LOAD_MT_ITE_TRAN", New Object() {"P1", T_ID.Text.Trim, "P2", C_STATUS.Text.Trim, "P3", C_RANGE.Text.Trim, "P4", D_DF.Value.Date, "P5", D_DT.Value.Date, "P6", C_LIST1.GetItemChecked(1), "P7", C_LIST1.GetItemChecked(2), "P8", C_LIST1.GetItemChecked(3), "P9", C_LIST1.GetItemChecked(4), "P10", C_LIST1.GetItemChecked(5), "P11", C_LIST1.GetItemChecked(6), "P12", C_LIST1.GetItemChecked(7), "P13", C_LIST1.GetItemChecked(8), "P14", C_LIST1.GetItemChecked(9), "P15", C_LIST1.GetItemChecked(10), "P16", C_LIST1.GetItemChecked(11), "P17", C_LIST1.GetItemChecked(12), "P18", C_LIST1.GetItemChecked(13), "P19", C_LIST1.GetItemChecked(14), "P20", UID}).Tables(0)
                    ' Both lists collect the same column indexes. The String list (named ...Index)
                    ' is assigned to IsNumberDoubleFormatIndex, and the Integer list (named
                    ' ...Format) to IsNumberDoubleIndex.
                    Dim m_strNumberDoubleIndex As New List(Of String)
                    Dim m_strNumberDoubleFormat As New List(Of Integer)
                    ' All matched columns share this one style instance, so a later change to it
                    ' affects each of them.
                    Dim style As New DataGridViewCellStyle
                    style.Alignment = DataGridViewContentAlignment.MiddleRight
                    Dim SortedTextBoxColumns As List(Of DataGridViewColumn) = .Columns.Cast(Of DataGridViewColumn).ToList ' Convert
                    ' Matching is a case-insensitive substring test on the column name. "Unit
                    ' Price" and "Total Qty" both match, and OrElse adds each column once. Every
                    ' statement after Then belongs to the single-line If, so non-matching columns
                    ' are left untouched.
                    SortedTextBoxColumns.ForEach(Sub(col) If col.Name.ToLower.Contains("qty") OrElse col.Name.ToLower.Contains("price") OrElse col.Name.ToLower.Contains("subtotal") OrElse col.Name.ToLower.Contains("total") Then col.DefaultCellStyle = style : m_strNumberDoubleIndex.Add(col.Index) : m_strNumberDoubleFormat.Add(col.Index))
                    .IsNumberDoubleIndex = m_strNumberDoubleFormat.ToArray
                    .IsNumberDoubleFormatIndex = m_strNumberDoubleIndex.ToArray

                    ' Runs after binding and styling so widths fit the newly loaded data.
                    .AutoResizeColumns()
                End With
            ElseIf sender Is B_SEARCH1 Then
                ' B_SEARCH1 fills DGV6 from the move procedure. It uses its own range and date
                ' controls but the same numeric-column styling as B_SEARCH.
                With DGV6
                    Dim m_strNumberDoubleIndex As New List(Of String)
                    Dim m_strNumberDoubleFormat As New List(Of Integer)
                    Dim style As New DataGridViewCellStyle
                    style.Alignment = DataGridViewContentAlignment.MiddleRight
                    Dim M_LOCATION As New List(Of String)
                    ' Excludes the "ALL" entry. Cast(Of String) throws if C_LIST2 holds a
                    ' non-string item, and that exception goes to the Catch.
                    Dim M_LOCATION_ALL = From i In C_LIST2.CheckedItems.Cast(Of String) Where Not i = "ALL"
                    ' ToList runs the deferred query here, copying the checked names in list
                    ' order.
                    M_LOCATION_ALL.ToList.ForEach(Sub(ITEM) M_LOCATION.Add(ITEM))
                    ' P6 joins the locations with "','". For example, checked {"ALL", "WH1",
                    ' "WH2"} becomes WH1','WH2. With only "ALL" checked, P6 is an empty string.
                    .DataSource = GetProcedure("DORVOLIO_PRO_LOAD_MT_ITE_MOVE", New Object() {"P1", T_ID.Text.Trim, "P2", T_LOC.Text.Trim, "P3", C_RANGE1.Text.Trim, "P4", D_DF1.Value.Date, "P5", D_DT1.Value.Date, "P6", String.Join("','", M_LOCATION), "P7", UID}).Tables(0)
                    Dim SortedTextBoxColumns As List(Of DataGridViewColumn) = .Columns.Cast(Of DataGridViewColumn).ToList ' Convert
                    ' Same test as B_SEARCH, plus "percent", so percentage columns are
                    ' right-aligned and number-formatted as well.
                    SortedTextBoxColumns.ForEach(Sub(col) If col.Name.ToLower.Contains("qty") OrElse col.Name.ToLower.Contains("price") OrElse col.Name.ToLower.Contains("subtotal") OrElse col.Name.ToLower.Contains("total") OrElse col.Name.ToLower.Contains("percent") Then col.DefaultCellStyle = style : m_strNumberDoubleIndex.Add(col.Index) : m_strNumberDoubleFormat.Add(col.Index))
                    .IsNumberDoubleIndex = m_strNumberDoubleFormat.ToArray
                    .IsNumberDoubleFormatIndex = m_strNumberDoubleIndex.ToArray

                    .AutoResizeColumns()
                End With
            ElseIf sender Is B_ITE_OTL Then
                Using _showDIALOG As New DIALOG
                With _showDIALOG
                    ' Unlike the other lookups, this dialog's procedure name starts with "POS_"
                    ' instead of "DORVOLIO_".
                    .Pro_ProcedureName = "POS_PRO_DIALOG_MT_ITE_OTL"
                    .Pro_Param.Add(T_ITE_OTL.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog = DialogResult.OK Then
                        Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                        T_ITE_OTL.Text = row.Cells(0).Value
                    End If
                End With
                End Using
            End If
        Catch ex As Exception
            ' Passes the exception text as the message parameter and does not rethrow. The form
            ' stays open, and any textboxes set before the failure keep their new values.
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.MSG_MT_ERR, New String() {ex.Message}) : Exit Sub
        End Try
    End Sub

End Class
