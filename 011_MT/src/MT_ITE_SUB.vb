' Sends a row picked in a lookup grid back into the item form, and sets the form up when it loads.
' A double-click on a data cell, or Enter, in the lookup grid passes that grid to
' DoubleClick_KeyPress. That method reads the shared CTRL value to decide what the row does: fill
' a header text box, load a group's account settings from the database, or write into the current
' row of the grid on TC's selected tab. The lookup form is found among this form's controls under
' the name SHOW and is closed once a row is used. Temp_Form_Closing reads the same CTRL value to
' send focus back to the field the lookup served, or otherwise to the tab's grid.
Imports MySql.Data.MySqlClient
Partial Public Class MT_ITE : Inherits Form

    Private WithEvents TXT_GRID As TextBox

#Region "DECLARE_POP_UP"
#End Region

#Region "CUSTOM_FUNCTION"

    ''' <summary>
    ''' Row index -1 is the column header and column index -1 the row header, so clicks on either
    ''' header do nothing.
    ''' </summary>
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    ''' <summary>
    ''' Enter on the lookup grid acts exactly like a double-click on the selected row; every other
    ''' key passes through untouched.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Each CTRL value with a case returns focus to the text box whose lookup was open. The grid
    ''' lookups (T_UOM_QUICK, T_UOM_GRID, T_CUR, T_PRI, T_ASS_ITE) have no case here, so they fall
    ''' to the Else branch and focus the grid on the selected tab.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID : T_ID.Focus()
            Case CTRL_KEYPRESS.T_ITE_GRO : T_ITE_GRO.Focus()
            Case CTRL_KEYPRESS.T_UOM : T_UOM.Focus()
            Case CTRL_KEYPRESS.T_VEN : T_VEN.Focus()

            Case CTRL_KEYPRESS.IC : T_IC.Focus()
            Case CTRL_KEYPRESS.REV_RET : T_REV_RET.Focus()
            Case CTRL_KEYPRESS.REV : T_REV.Focus()
            Case CTRL_KEYPRESS.COGS : T_COGS.Focus()
            Case CTRL_KEYPRESS.AC1 : T_AC1.Focus()
            Case CTRL_KEYPRESS.AC2 : T_AC2.Focus()
            Case CTRL_KEYPRESS.AC3 : T_AC3.Focus()
            Case CTRL_KEYPRESS.AC4 : T_AC4.Focus()
            Case CTRL_KEYPRESS.AC5 : T_AC5.Focus()
            Case CTRL_KEYPRESS.IA : T_IA.Focus()
            Case CTRL_KEYPRESS.IU : T_IU.Focus()

            Case CTRL_KEYPRESS.UR : T_UR.Focus()
            Case CTRL_KEYPRESS.DD : T_DD.Focus()
            Case CTRL_KEYPRESS.AD : T_AD.Focus()
            Case CTRL_KEYPRESS.DE : T_DE.Focus()


            Case CTRL_KEYPRESS.T_LOC : T_LOC.Focus()
            Case CTRL_KEYPRESS.T_ITE_OTL : T_ITE_OTL.Focus()
            Case Else
                ' Precondition: the first control of the selected tab is a CustomDataGridView,
                ' since TryCast gives Nothing for any other control type.
                Dim dgv = TryCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView)
                dgv.Focus() : dgv.Select()
        End Select
    End Sub

    ''' <summary>
    ''' Applies the lookup row to the field named by CTRL. Header lookups copy column 0 of the row
    ''' into a text box. The item group lookup also reloads every account field for that group. Grid
    ''' lookups write into the current row of the tab's grid.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The lookup form is looked up by the control name SHOW, so it must have been added to
        ' this form's Controls under that name.
        Dim SHOW = TryCast(Me.Controls.Item("SHOW"), Form)
        Dim dgv = TryCast(sender, CustomDataGridView)
        ' With no selected row nothing is written and the lookup is not closed, so the user can
        ' pick again.
        If dgv.SelectedRows.Count > 0 Then
            ' Under multi-select only the first selected row is used.
            Dim r = dgv.SelectedRows.Item(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' The picked item id goes through INDEX_NUM against dorvolio_mt_ite into
                    ' ARR_INDEX(3) before B_N is clicked, so B_N runs with that value already in
                    ' place.
                    ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", r.Cells(0).Value, "")
                    B_N.PerformClick()
                    SHOW.Close()
                Case CTRL_KEYPRESS.T_ITE_GRO
                    T_ITE_GRO.Text = r.Cells(0).Value
                    ' The group's type is matched by item in C_TYPE, while the prefix is matched
                    ' by value and passes through NullOK first.
                    C_TYPE.SelectedItem = r.Cells("Item Group Type").Value
                    C_PREFIX.SelectedValue = NullOK(r.Cells("Prefix Number").Value)
                    ' The account boxes and their names go through ClearCtrl before the loop
                    ' refills them. The loop writes only the types the new group has settings for,
                    ' so no box is refilled from the group chosen before.
                    ClearCtrl({T_IC, T_IC_NAME, T_REV, T_REV_NAME, T_REV_RET, T_REV_RET_NAME, T_COGS, T_COGS_NAME,
                                  T_AC1, T_AC1_NAME, T_AC2, T_AC2_NAME, T_AC3, T_AC3_NAME, T_AC4, T_AC4_NAME, T_AC5, T_AC5_NAME,
                                  T_IA, T_IA_NAME, T_IU, T_IU_NAME, T_UR, T_UR_NAME, T_DD, T_DD_NAME, T_AD, T_AD_NAME, T_DE, T_DE_NAME}, True)
                    ' Only settings rows whose var_type is in this list are fetched. A fetched
                    ' type with no branch in the loop below fills no field.
                    Dim clause1() As Object = {"IC-GRO", "IC-IA-GRO", "IC-IU-GRO", "COGS-GRO", "AP-GRO", "AR-GRO", "REVENUE-GRO", "REVENUE_RETURN-GRO", "UNEARNED_REVENUE-GRO", "DEFERRED_DISCOUNT-GRO", "FA_ACCU_DEPRE-GRO", "FA_DEPRE_EXP-GRO"}
                    ' The LEFT JOIN with COALESCE gives every column a string, so an account id
                    ' missing from dorvolio_mt_acc still fills the code with an empty name instead of a
                    ' DBNull.
                    Dim tbl = GetTable("dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id", "COALESCE(T1.var_type,'') AS 'var_type',COALESCE(T1.var_subgroupid,'') AS 'var_subgroupid',COALESCE(T1.var_accid,'') AS 'var_accid', COALESCE(T2.var_name,'') AS 'var_name'", Nothing, {"T1.var_groupid", "=", T_ITE_GRO.Text.Trim, "AND", "T1.var_type", "IN", clause1}, Nothing, Nothing)
                    ' Each settings row fills one code box and its name box. For example, a row
                    ' with var_type IC-IA-GRO, var_accid A and var_name N sets T_IA to A and
                    ' T_IA_NAME to N.
                    For Each row As DataRow In tbl.Rows
                        Dim type = row.Item("var_type")
                        ' COGS settings are split by var_subgroupid. NA is the main COGS account,
                        ' and AC1 to AC5 fill the five extra account slots. Any other subgroup
                        ' value is skipped.
                        If type = "COGS-GRO" Then
                            Dim type_s = row.Item("var_subgroupid")
                            If type_s = "NA" Then
                                T_COGS.Text = row.Item("var_accid")
                                T_COGS_NAME.Text = row.Item("var_name")
                            ElseIf type_s = "AC1" Then
                                T_AC1.Text = row.Item("var_accid")
                                T_AC1_NAME.Text = row.Item("var_name")
                            ElseIf type_s = "AC2" Then
                                T_AC2.Text = row.Item("var_accid")
                                T_AC2_NAME.Text = row.Item("var_name")
                            ElseIf type_s = "AC3" Then
                                T_AC3.Text = row.Item("var_accid")
                                T_AC3_NAME.Text = row.Item("var_name")
                            ElseIf type_s = "AC4" Then
                                T_AC4.Text = row.Item("var_accid")
                                T_AC4_NAME.Text = row.Item("var_name")
                            ElseIf type_s = "AC5" Then
                                T_AC5.Text = row.Item("var_accid")
                                T_AC5_NAME.Text = row.Item("var_name")
                            End If
                        ElseIf type = "IC-GRO" Then
                            T_IC.Text = row.Item("var_accid")
                            T_IC_NAME.Text = row.Item("var_name")
                        ElseIf type = "IC-IA-GRO" Then
                            T_IA.Text = row.Item("var_accid")
                            T_IA_NAME.Text = row.Item("var_name")
                        ElseIf type = "IC-IU-GRO" Then
                            T_IU.Text = row.Item("var_accid")
                            T_IU_NAME.Text = row.Item("var_name")

                        ElseIf type = "REVENUE-GRO" Then
                            T_REV.Text = row.Item("var_accid")
                            T_REV_NAME.Text = row.Item("var_name")
                        ElseIf type = "REVENUE_RETURN-GRO" Then
                            T_REV_RET.Text = row.Item("var_accid")
                            T_REV_RET_NAME.Text = row.Item("var_name")
                        ElseIf type = "UNEARNED_REVENUE-GRO" Then
                            T_UR.Text = row.Item("var_accid")
                            T_UR_NAME.Text = row.Item("var_name")
                        ElseIf type = "DEFERRED_DISCOUNT-GRO" Then
                            T_DD.Text = row.Item("var_accid")
                            T_DD_NAME.Text = row.Item("var_name")
                        ElseIf type = "FA_ACCU_DEPRE-GRO" Then
                            T_AD.Text = row.Item("var_accid")
                            T_AD_NAME.Text = row.Item("var_name")
                        ElseIf type = "FA_DEPRE_EXP-GRO" Then
                            T_DE.Text = row.Item("var_accid")
                            T_DE_NAME.Text = row.Item("var_name")
                        End If
                    Next
                Case CTRL_KEYPRESS.T_UOM
                    T_UOM.Text = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_VEN
                    T_VEN.Text = r.Cells(0).Value

                ' For each account lookup, column 0 of the picked row is the account code and
                ' column 1 its name. Only the name goes through NullOK.
                Case CTRL_KEYPRESS.IC
                    T_IC.Text = r.Cells(0).Value
                    T_IC_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.REV_RET
                    T_REV_RET.Text = r.Cells(0).Value
                    T_REV_RET_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.REV
                    T_REV.Text = r.Cells(0).Value
                    T_REV_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.COGS
                    T_COGS.Text = r.Cells(0).Value
                    T_COGS_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.AC1
                    T_AC1.Text = r.Cells(0).Value
                    T_AC1_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.AC2
                    T_AC2.Text = r.Cells(0).Value
                    T_AC2_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.AC3
                    T_AC3.Text = r.Cells(0).Value
                    T_AC3_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.AC4
                    T_AC4.Text = r.Cells(0).Value
                    T_AC4_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.AC5
                    T_AC5.Text = r.Cells(0).Value
                    T_AC5_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.IA
                    T_IA.Text = r.Cells(0).Value
                    T_IA_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.IU
                    T_IU.Text = r.Cells(0).Value
                    T_IU_NAME.Text = NullOK(r.Cells(1).Value)

                Case CTRL_KEYPRESS.UR
                    T_UR.Text = r.Cells(0).Value
                    T_UR_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.DD
                    T_DD.Text = r.Cells(0).Value
                    T_DD_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.AD
                    T_AD.Text = r.Cells(0).Value
                    T_AD_NAME.Text = NullOK(r.Cells(1).Value)
                Case CTRL_KEYPRESS.DE
                    T_DE.Text = r.Cells(0).Value
                    T_DE_NAME.Text = NullOK(r.Cells(1).Value)


                Case CTRL_KEYPRESS.T_LOC
                    T_LOC.Text = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_UOM_QUICK
                    ' Grid lookups write into the row holding the grid's current cell, which must
                    ' be set, not into the row the user picked in the lookup.
                    Dim dg = TryCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView)
                    Dim dRow As DataGridViewRow = dg.Rows(dg.CurrentCell.RowIndex)
                    dRow.Cells("Assembly UOM Code").Value = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_UOM_GRID
                    Dim dg = TryCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView)
                    Dim dRow As DataGridViewRow = dg.Rows(dg.CurrentCell.RowIndex)
                    dRow.Cells("UOM Code").Value = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_CUR
                    Dim dg = TryCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView)
                    Dim dRow As DataGridViewRow = dg.Rows(dg.CurrentCell.RowIndex)
                    dRow.Cells("Currency Code").Value = r.Cells(0).Value
                Case CTRL_KEYPRESS.T_PRI
                    Dim dg = TryCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView)
                    Dim dRow As DataGridViewRow = dg.Rows(dg.CurrentCell.RowIndex)
                    dRow.Cells("Price Code").Value = r.Cells(0).Value
                    ' The first price row takes its UOM from the header T_UOM box and its currency
                    ' from the default currency. Each later row copies both from the row above.
                    ' Picking a price on row 2 copies row 1's UOM and currency, even if row 1 was
                    ' edited by hand.
                    If dRow.Index = 0 Then
                        dRow.Cells("UOM Code").Value = T_UOM.Text.Trim
                        ' The default currency is the dorvolio_mt_cur row with tin_default = 1.
                        ' Only the first such row is used, and if none exists the Currency Code
                        ' cell keeps its old value.
                        Dim dt = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing)
                        If dt.Rows.Count > 0 Then
                            dRow.Cells("Currency Code").Value = dt(0).Item(0)
                        End If
                    Else
                        Dim RowB As DataGridViewRow = dg.Rows(dg.CurrentCell.RowIndex - 1)
                        dRow.Cells("UOM Code").Value = RowB.Cells("UOM Code").Value
                        dRow.Cells("Currency Code").Value = RowB.Cells("Currency Code").Value
                    End If
                Case CTRL_KEYPRESS.T_ASS_ITE
                    Dim dg = TryCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView)
                    Dim dRow As DataGridViewRow = dg.Rows(dg.CurrentCell.RowIndex)
                    dRow.Cells("Item ID").Value = r.Cells(0).Value
                    dRow.Cells("Item Name").Value = r.Cells(1).Value
                    ' Unlike the other lookups, this one reads the UOM by the column name "Uom
                    ' ID", so the item lookup grid must carry that column.
                    dRow.Cells("UOM Code").Value = r.Cells("Uom ID").Value
                    ' The assembly UOM follows the same chain as price rows: row 0 takes T_UOM,
                    ' and each later row copies the row above.
                    If dRow.Index = 0 Then
                        dRow.Cells("Assembly UOM Code").Value = T_UOM.Text.Trim
                    Else
                        Dim RowB As DataGridViewRow = dg.Rows(dg.CurrentCell.RowIndex - 1)
                        dRow.Cells("Assembly UOM Code").Value = RowB.Cells("Assembly UOM Code").Value
                    End If
                Case CTRL_KEYPRESS.T_ITE_OTL
                    T_ITE_OTL.Text = r.Cells(0).Value
            End Select
            ' Reached after every case, so the lookup closes once the row has been applied.
            SHOW.Close()
        End If
    End Sub
#End Region

#Region "GENERAL_SUB"
    ''' <summary>
    ''' Applies the icon and the overflow menu for MAIN, pins the form to the top of the screen, and
    ''' removes TP10 from TC before any tab logic runs.
    ''' </summary>
    Public Sub MT_ITE_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        Me.Top = 0
        TabPage_Remove(TC, {TP10})
        ' Only when the form is shown modally with TP2 already selected: the grid's att_Button is
        ' stored in BTN_GRID, then B_N is clicked. The grid must be the first control on TP2 for
        ' the cast to succeed.
        If TC.SelectedTab Is TP2 And Modal = True Then
            BTN_GRID = TryCast(TC.SelectedTab.Controls.Item(0), CustomDataGridView).att_Button
            B_N.PerformClick()
        End If
    End Sub
#End Region


End Class
