' Checks the item group form before it is saved and writes the group's account mappings.
' Permission_Save runs the checks in order and stops at the first failure, putting focus on the
' field at fault. Insert_Detail replaces the group's rows in dorvolio_mt_acc_set: it deletes the
' old rows, then writes one row for each filled account textbox through Ds.Tables(1) and Da(1).
' Sys_AC turns an additional-cost display label into the matching id.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    ''' <summary>Function to check textbox of save button</summary>
    Public Function Permission_Save() As Boolean
        ' The return value is inverted: True blocks the save and False means every check passed.
        If T_ID.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Insuf_Input, MSG_KEY.NA)
            T_ID.Focus()
            Return True
        ElseIf M_SAVE.Tag = "" Then
            ' The duplicate-ID lookup runs only when M_SAVE.Tag is empty. With any other tag, an
            ' ID that already exists is accepted.
            If Exist("dorvolio_mt_ite_gro", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"item group code", T_ID.Text.Trim}, True) = True Then
                T_ID.Focus()
                Return True
            End If
        End If
        If T_NAME.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Insuf_Input, MSG_KEY.NA)
            T_NAME.Focus()
            Return True
        End If
        ' The name check leaves out the record's own ID, so saving a record under its current name
        ' does not match itself. A duplicate name is only a warning. DefaultButton2 makes No the
        ' default button, so pressing Enter cancels the save.
        If Exist("dorvolio_mt_ite_gro", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"item group name", T_NAME.Text.Trim}, False) = True Then
            If MsgBox("The item group name: '" + T_NAME.Text.Trim + "' is already existed." + vbNewLine + "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, AppMsg) = MsgBoxResult.No Then
                T_NAME.Focus()
                Return True
            End If
        End If

        If InvalidComboBox(C_TYPE, {"Item Group Type"}) Then Return True
        ' Each account field is optional. When one is filled, it must match a var_id in
        ' dorvolio_mt_acc with tin_inactive = 0. The label text next to it names the field in the
        ' message.
        If T_IC.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_IC, {L_IC.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_IC.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_REV.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_REV, {L_REV.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_REV.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_REV_RET.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_REV_RET, {L_REV_RET.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_REV_RET.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_COGS.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_COGS, {L_COGS.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_COGS.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_AC1.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_AC1, {L_AC1.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_AC1.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_AC2.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_AC2, {L_AC2.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_AC2.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_AC3.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_AC3, {L_AC3.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_AC3.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_AC4.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_AC4, {L_AC4.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_AC4.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_AC5.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_AC5, {L_AC5.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_AC5.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_IA.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_IA, {L_IA.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_IA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_IU.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_IU, {L_IU.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_IU.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Removes the "Additional COGS: " prefix and looks up the rest by var_name, taking the first
    ''' row by int_line. For example, "Additional COGS: Freight" looks up "Freight". If nothing
    ''' matches, the input comes back unchanged, prefix included.
    ''' </summary>
    Public Function Sys_AC(ByVal P1 As String) As String
        Dim DT As DataTable = CustomClass.CustomModule.GetTable("dorvolio_sys_add_cost T1", "T1.var_id", "T1.int_line LIMIT 1", {"var_name", "=", P1.Replace("Additional COGS: ", "")}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then Return CustomClass.CustomModule.NullOK(DT(0)(0))
        Return P1
    End Function
    Public Sub Insert_Detail(ByVal Num As String)
        ' This is a delete-then-insert. All ten group account types for this group are removed
        ' first, so a textbox that was cleared drops its old mapping instead of leaving it behind.
        CustomClass.CustomModule.DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", Num, "AND", "var_type", "IN", New String() {"IC-GRO", "REVENUE-GRO", "REVENUE_RETURN-GRO", "COGS-GRO", "IC-IA-GRO", "IC-IU-GRO", "UNEARNED_REVENUE-GRO", "DEFERRED_DISCOUNT-GRO", "FA_ACCU_DEPRE-GRO", "FA_DEPRE_EXP-GRO"}})
        ' Only the rows added below stay in the table, so Update sends inserts for the current
        ' textbox values only.
        Ds.Tables(1).Rows.Clear()
        If T_IC.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("IC-GRO", Num, "NA", T_IC.Text.Trim)
        If T_REV.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("REVENUE-GRO", Num, "NA", T_REV.Text.Trim)
        If T_REV_RET.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("REVENUE_RETURN-GRO", Num, "NA", T_REV_RET.Text.Trim)
        If T_COGS.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("COGS-GRO", Num, "NA", T_COGS.Text.Trim)
        ' AC1 to AC5 share the type COGS-GRO and differ only in the third column, next to the base
        ' COGS row marked "NA".
        If T_AC1.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("COGS-GRO", Num, "AC1", T_AC1.Text.Trim)
        If T_AC2.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("COGS-GRO", Num, "AC2", T_AC2.Text.Trim)
        If T_AC3.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("COGS-GRO", Num, "AC3", T_AC3.Text.Trim)
        If T_AC4.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("COGS-GRO", Num, "AC4", T_AC4.Text.Trim)
        If T_AC5.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("COGS-GRO", Num, "AC5", T_AC5.Text.Trim)
        If T_IA.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("IC-IA-GRO", Num, "NA", T_IA.Text.Trim)
        If T_IU.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("IC-IU-GRO", Num, "NA", T_IU.Text.Trim)
        If T_UR.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("UNEARNED_REVENUE-GRO", Num, "NA", T_UR.Text.Trim)
        If T_DD.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("DEFERRED_DISCOUNT-GRO", Num, "NA", T_DD.Text.Trim)
        If T_AD.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("FA_ACCU_DEPRE-GRO", Num, "NA", T_AD.Text.Trim)
        If T_DE.Text.Trim <> "" Then Ds.Tables(1).Rows.Add("FA_DEPRE_EXP-GRO", Num, "NA", T_DE.Text.Trim)
        ' The command builder gives Da(1) its generated insert command, which Update needs in
        ' order to save the added rows.
        Dim cb As New MySqlCommandBuilder(Da(1))
        Da(1).Update(Ds.Tables(1))
    End Sub
End Class
