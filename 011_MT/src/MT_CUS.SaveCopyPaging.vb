' Customer master form logic that checks a record before saving, copies field values from another
' customer or into a new record, stores the receivable account setting, handles the ship list
' grid, and moves between records. Permission_Save blocks a save by returning True.
' Click_Copy_From and Click_Copy_To share state through T_ID, M_SAVE.Tag and ARR_INDEX(2).
' Click_Copy_From reuses the B_N navigation click to load the chosen row.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class MT_CUS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The return value is inverted. True means saving must stop, and the offending field usually
    ''' gets focus. False means every check passed.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_NAME_EN.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.MsgRequire, MSG_KEY.Name)
            T_NAME_EN.Focus()
            Return True
        End If
        If CheckRequireOptionField(TP2, FIELD_FORM.CUS) Then Return True
        ' The record's own id is excluded, so re-saving an unchanged name is not flagged. The user
        ' can still answer Yes and keep a duplicate name. No is the default button.
        If Exist("dorvolio_mt_cus", "var_id", New Object() {"var_name", "=", T_NAME_EN.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, New String() {"customer name", T_NAME_EN.Text.Trim}) _
        Then If MsgBox("The customer name: '" & T_NAME_EN.Text.Trim & "' is already existed." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then T_NAME_EN.Focus() : Return True
        ' Currency and price code are always required and must be active. COALESCE counts a null
        ' tin_inactive as active.
        If InvalidTextBoxDatabase(T_CUR, {"Currency"}, "dorvolio_mt_cur", "var_id", New Object() {"var_id", "=", T_CUR.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True
        If InvalidTextBoxDatabase(T_PRICECODE, {"Price Code"}, "dorvolio_mt_pri_cod", "var_id", New Object() {"var_id", "=", T_PRICECODE.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Return True
        ' Optional lookups are only checked when filled. On failure the matching tab is selected
        ' before returning.
        If T_CUS_GRO.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_CUS_GRO, {"Customer Group"}, "dorvolio_mt_cus_gro", "var_id", New Object() {"var_id", "=", T_CUS_GRO.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then TC.SelectedTab = TP1 : T_CUS_GRO.Focus() : Return True
        If T_CUS_ZONE.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_CUS_ZONE, {"Customer Zone"}, "dorvolio_mt_cus_zone", "var_id", New Object() {"var_id", "=", T_CUS_ZONE.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then TC.SelectedTab = TP1 : T_CUS_ZONE.Focus() : Return True
        ' The account must also match the current T_CUR. Changing the currency can therefore
        ' reject an account that was accepted before.
        If T_ACC.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_ACC, {"Receivable Account"}, "dorvolio_mt_acc", "var_id", New Object() {"var_id", "=", T_ACC.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then TC.SelectedTab = TP6 : Return True
        If T_TERM.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_TERM, {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", New Object() {"var_id", "=", T_TERM.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then TC.SelectedTab = TP3 : T_TERM.Focus() : Return True
        If T_METH.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", New Object() {"var_id", "=", T_METH.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then TC.SelectedTab = TP3 : T_METH.Focus() : Return True
        Return False
    End Function
    Sub Click_Copy_From()
        Try
            ' KEY is captured before navigation overwrites T_ID.
            Dim KEY As String = T_ID.Text.Trim, dig As New DIALOG, r As DataGridViewRow
            Using dig
            With dig
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                .Pro_Param.Add("")
                .Pro_Param.Add("FALSE")
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    r = .dgv.SelectedRows(0)
                    ' ARR_INDEX(2) holds the chosen row's index only around the simulated Next
                    ' click. It is reset to -1 afterward.
                    ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", r.Cells(0).Value)
                    B_N.PerformClick()
                    ' The loaded values keep the original id when that id exists. For example,
                    ' editing C001 and copying from C002 leaves C002's data under C001 with Tag
                    ' "Save". Otherwise the form becomes a new record.
                    If Exist("dorvolio_mt_cus", "var_id", New Object() {"var_id", "=", KEY}, New String() {"customer", KEY}) Then
                        M_SAVE.Tag = "Save"
                        T_ID.Text = KEY
                    Else
                        T_ID.Text = "***NEW***"
                        M_SAVE.Tag = ""
                    End If
                    ARR_INDEX(2) = -1
                    MyEnable(True)
                    ' These actions stay disabled until the copied record is saved.
                    EnableCtrl(False, M_DELETE, M_PRINT, M_ATTACH, M_COPY_1, M_KEY)
                End If
            End With
            End Using
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.MsgErrorText, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Current values are kept, but the form is turned into an unsaved new record. Shipping
    ''' controls are disabled as well.
    ''' </summary>
    Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ARR_INDEX(2) = -1
        MyEnable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_ATTACH, M_COPY_1, M_KEY)
        EnableCtrl(False, T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP)
    End Sub
    Sub Insert_Detail(ByVal Num As String)
        ' The delete runs before the insert, so this method leaves at most one AR row for Num. An
        ' empty T_ACC leaves none.
        DeleteTable("dorvolio_mt_acc_set", New Object() {"var_groupid", "=", Num, "AND", "var_type", "=", "AR"})
        If T_ACC.Text.Trim <> "" Then InsertTable("dorvolio_mt_acc_set", New Object() {"var_type", "AR", "var_groupid", Num, "var_subgroupid", "NA", "var_accid", T_ACC.Text.Trim})
    End Sub
    Sub MyLoadForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TryCast(sender, Form).Top = 0
    End Sub
    Sub MyGridCellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' A RowIndex of -1 is the header row. Only data rows close the list with OK.
        If e.RowIndex <> -1 Then F_SHIP_LIST.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Sub MyGridKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Windows.Forms.Keys.Escape Then F_SHIP_LIST.Close()
    End Sub
    ''' <summary>
    ''' A single handler serves the four buttons. Any sender other than B_F, B_P or B_N falls
    ''' through to MOVE_L. After the move, the pagination and option field values are refreshed for
    ''' the new T_ID.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.CUS, Ctr, Cond)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.CUS, Ctr, Cond)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.CUS, Ctr, Cond)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.CUS, Ctr, Cond)
            End If
            MyPagination()
            LoadOptionFieldValue(TP2, FIELD_FORM.CUS, T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MsgError, MSG_KEY.MsgErrorText, ex.Message)
        End Try
    End Sub
End Class
