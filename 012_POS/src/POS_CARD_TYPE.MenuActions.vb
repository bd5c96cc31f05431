' Maintains membership card types in pos_card_type and the detail tables tied to each type's ID.
' MENU_Click handles new, save, duplicate, delete, attach, import, export and close. A save writes
' the header row first and then calls Insert_Detail, which deletes the stored detail rows and
' writes them again from the account boxes and the four grids. The detail rows go through the
' adapters Da(1) to Da(5), each paired with Ds.Tables of the same index. M_SAVE.Tag decides
' between insert and update: empty means the ID has not been saved yet, and "SAVE" means it has.
' New and duplicate clear the tag and set ARR_INDEX(38) to -1.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports CustomClass.CustomDataGridView
Partial Public Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes the "Additional COGS: " prefix and looks up the rest as var_name in
    ''' dorvolio_sys_add_cost, taking the first row by int_line. For "Additional COGS: Freight" it
    ''' returns the var_id of "Freight" if that row exists. If no row matches, it returns the
    ''' original string, prefix included.
    ''' </summary>
    Public Function Sys_AC(ByVal P1 As String) As String
        Dim dt As DataTable = GetTable("dorvolio_sys_add_cost T1", "T1.var_id", "T1.int_line LIMIT 1", {"var_name", "=", P1.Replace("Additional COGS: ", "")})
        If dt.Rows.Count > 0 Then Return NullOK(dt(0)(0)) Else Return P1
    End Function
    ''' <summary>
    ''' Replaces every detail row for card type Num. It deletes the stored rows, rebuilds the
    ''' in-memory tables and pushes them back through the adapters. When a combo is "All items",
    ''' that combo's item table is neither deleted nor rewritten.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        DeleteTable("dorvolio_mt_acc_set", "var_groupid", "=", Num, "AND", "var_type", "IN", {"MEM-CARD-PAY", "MEM-CARD-POINT", "MEM-CARD-DIS", "MEM-CARD-SVC"})
        If C_DIS_TYPE.SelectedItem <> "All items" Then DeleteTable("pos_card_ite_dis", "var_typeid", "=", Num)
        If C_PMT_TYPE.SelectedItem <> "All items" Then DeleteTable("pos_card_ite_pmt", "var_typeid", "=", Num)
        DeleteTable("pos_card_point_conv", "var_typeid", "=", Num)
        DeleteTable("pos_card_ite_pri_point", "var_typeid", "=", Num)
        ' Rows.Clear removes rows without marking them Deleted, so the adapter updates below send
        ' only inserts for the rows added next. The stored rows are removed by the DeleteTable
        ' calls above.
        Ds.Tables(1).Rows.Clear()
        Ds.Tables(2).Rows.Clear()
        Ds.Tables(3).Rows.Clear()
        Ds.Tables(4).Rows.Clear()
        Ds.Tables(5).Rows.Clear()
        ' Each account row holds the setting type, the card type ID, "DEFAULT" and the trimmed
        ' account code, so all four rows are saved even when a box is blank.
        Ds.Tables(1).Rows.Add("MEM-CARD-PAY", Num, "DEFAULT", T_ACC_PAY.Text.Trim)
        Ds.Tables(1).Rows.Add("MEM-CARD-POINT", Num, "DEFAULT", T_ACC_POINT.Text.Trim)
        Ds.Tables(1).Rows.Add("MEM-CARD-DIS", Num, "DEFAULT", T_ACC_DIS.Text.Trim)
        Ds.Tables(1).Rows.Add("MEM-CARD-SVC", Num, "DEFAULT", T_ACC_SVC.Text.Trim)
        ' Each line with an item is saved as card type, item and unit (and, for item points, the
        ' point); a currency line as card type, currency, amount and point.
        If C_DIS_TYPE.SelectedItem <> "All items" Then DGV_DIS.Rows.Cast(Of DataGridViewRow).Where(Function(lw) NullToString(lw.Cells(ItemCol.Index).Value) <> "").ToList.ForEach(Sub(lw) Ds.Tables(2).Rows.Add(Num, NullToString(lw.Cells(ItemCol.Index).Value), NullToString(lw.Cells(ItemUomCol.Index).Value)))
        If C_PMT_TYPE.SelectedItem <> "All items" Then DGV_PMT.Rows.Cast(Of DataGridViewRow).Where(Function(lw) NullToString(lw.Cells(PayItemCol.Index).Value) <> "").ToList.ForEach(Sub(lw) Ds.Tables(3).Rows.Add(Num, NullToString(lw.Cells(PayItemCol.Index).Value), NullToString(lw.Cells(PayItemUomCol.Index).Value)))
        ' A currency line is kept if either its amount or its point is nonzero. Amount 0 with
        ' point 5 is saved, while amount 0 with point 0 is dropped. Blank amounts count as 0.
        DGV_PC.Rows.Cast(Of DataGridViewRow).Where(Function(lw) NullToDecimal(lw.Cells(CurAmtCol.Index).Value) <> 0 OrElse NullToDecimal(lw.Cells(CurPointCol.Index).Value) <> 0).ToList.ForEach(Sub(lw) Ds.Tables(4).Rows.Add(Num, NullToString(lw.Cells(CurCol.Index).Value), NullToDouble(lw.Cells(CurAmtCol.Index).Value), NullToDouble(lw.Cells(CurPointCol.Index).Value)))
        ' An item-point line is kept only when its item cell is not blank; a blank point is saved
        ' as 0.
        DGV_IPP.Rows.Cast(Of DataGridViewRow).Where(Function(lw) NullToString(lw.Cells(ImItemCol.Index).Value) <> "").ToList.ForEach(Sub(lw) Ds.Tables(5).Rows.Add(Num, NullToString(lw.Cells(ImItemCol.Index).Value), NullToString(lw.Cells(ImItemUomCol.Index).Value), NullToDouble(lw.Cells(ImPointCol.Index).Value)))
        ' The command builder supplies the insert command for the adapter from its select, so it
        ' must exist before Update. A new builder is made for each adapter in turn.
        Dim CmB As New MySqlCommandBuilder(Da(1)) : Da(1).Update(Ds.Tables(1))
        If C_DIS_TYPE.SelectedItem <> "All items" Then CmB = New MySqlCommandBuilder(Da(2)) : Da(2).Update(Ds.Tables(2))
        If C_PMT_TYPE.SelectedItem <> "All items" Then CmB = New MySqlCommandBuilder(Da(3)) : Da(3).Update(Ds.Tables(3))
        CmB = New MySqlCommandBuilder(Da(4)) : Da(4).Update(Ds.Tables(4))
        CmB = New MySqlCommandBuilder(Da(5)) : Da(5).Update(Ds.Tables(5))
    End Sub
    ''' <summary>
    ''' Every menu item is routed here, and the branch is picked by comparing sender with each menu
    ''' control.
    ''' </summary>
    Sub MENU_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click, M_IMPORT.Click, M_EXPORT.Click, M_DUP.Click, M_ATTACH.Click
        If sender Is M_NEW Then
            ' Resets the form for a new entry, and clearing M_SAVE.Tag makes the next save an
            ' insert.
            ClearCtrl({T_ID, T_NAME, T_AMT, T_POINT, T_DIS, T_DESC, K_INA, T_ACC_PAY, T_ACC_POINT, T_ACC_PAY_NAME, T_ACC_POINT_NAME, K_REFILL, K_REFILL_POINT, K_REFUND, K_REFUND_POINT, K_TRASFER, K_TRASFER_POINT, K_ADJ_AMT, K_ADJ_PIONT, K_AMT_NEG, K_POINT_NEG, T_ACC_DIS, T_ACC_DIS_NAME, T_ACC_SVC, T_ACC_SVC_NAME}, True)
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            C_DIS_TYPE.SelectedIndex = -1
            C_PMT_TYPE.SelectedIndex = -1
            M_SAVE.Tag = ""
            M_ATTACH.Image = Nothing
            ARR_INDEX(38) = -1
            DGV_DIS.Rows.Clear()
            DGV_IPP.Rows.Clear()
            DGV_PC.Rows.Clear()
            DGV_PMT.Rows.Clear()
            T_ID.Focus()
        ElseIf sender Is M_SAVE Then
            Try
                ' A new record checks the NEW_RE permission and an existing one checks EDIT. A
                ' True result from MyPermission or Permission_Save ends the save before anything
                ' is written.
                If M_SAVE.Tag = "" Then
                    If MyPermission(FrmRep.FrmReport, Permission.NEW_RE, UCase(Me.Name)) Then Exit Sub
                Else
                    If MyPermission(FrmRep.FrmReport, Permission.EDIT, UCase(Me.Name)) Then Exit Sub
                End If
                If Permission_Save() Then Exit Sub
                If M_SAVE.Tag = "" Then
                    ' Blocks an insert whose ID already exists and returns focus to the ID box.
                    If Exist("pos_card_type", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"Membership Card ID", T_ID.Text.Trim}, True) Then T_ID.Focus() : Exit Sub
                    InsertTable("pos_card_type", "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "dou_disper", ToDouble(T_DIS.Text.Trim, 2), "dou_amt", ToDouble(T_AMT.Text.Trim, 2), "dou_point", ToDouble(T_POINT.Text.Trim, 2), "var_dis_type", C_DIS_TYPE.SelectedItem, "var_pmt_type", C_PMT_TYPE.SelectedItem, "tin_refill", If(K_REFILL.Checked, 1, 0), "tin_refill_point", If(K_REFILL_POINT.Checked, 1, 0), "tin_adjust", If(K_ADJ_AMT.Checked, 1, 0), "tin_adjust_point", If(K_ADJ_PIONT.Checked, 1, 0), "tin_transfer", If(K_TRASFER.Checked, 1, 0), "tin_transfer_point", If(K_TRASFER_POINT.Checked, 1, 0), "tin_refund", If(K_REFUND.Checked, 1, 0), "tin_refund_point", If(K_REFUND_POINT.Checked, 1, 0), "tin_inactive", If(K_INA.Checked, 1, 0), "tin_amt_neg", If(K_AMT_NEG.Checked, 1, 0), "tin_point_neg", If(K_POINT_NEG.Checked, 1, 0))
                    Insert_Detail(T_ID.Text.Trim)
                    ' Setting the tag to "SAVE" turns the next save of this ID into an update and
                    ' enables the buttons that need a stored record.
                    M_SAVE.Tag = "SAVE" : EnableCtrl(True, M_DELETE, M_ATTACH, M_DUP)
                    MyLog(ModuleType.MEM_CARD_TYPE, ActionType.INSERT, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.Save, "Membership Card Type", T_ID.Text.Trim)
                Else
                    ' Finds the row by the current ID text and writes every header field again,
                    ' including the ID itself.
                    UpdateTable("pos_card_type", {"var_id", "=", T_ID.Text.Trim}, "var_id", T_ID.Text.Trim, "var_name", T_NAME.Text.Trim, "var_desc", T_DESC.Text.Trim, "dou_disper", ToDouble(T_DIS.Text.Trim, 2), "dou_amt", ToDouble(T_AMT.Text.Trim, 2), "dou_point", ToDouble(T_POINT.Text.Trim, 2), "var_dis_type", C_DIS_TYPE.SelectedItem, "var_pmt_type", C_PMT_TYPE.SelectedItem, "tin_refill", If(K_REFILL.Checked, 1, 0), "tin_refill_point", If(K_REFILL_POINT.Checked, 1, 0), "tin_adjust", If(K_ADJ_AMT.Checked, 1, 0), "tin_adjust_point", If(K_ADJ_PIONT.Checked, 1, 0), "tin_transfer", If(K_TRASFER.Checked, 1, 0), "tin_transfer_point", If(K_TRASFER_POINT.Checked, 1, 0), "tin_refund", If(K_REFUND.Checked, 1, 0), "tin_refund_point", If(K_REFUND_POINT.Checked, 1, 0), "tin_inactive", If(K_INA.Checked, 1, 0), "tin_amt_neg", If(K_AMT_NEG.Checked, 1, 0), "tin_point_neg", If(K_POINT_NEG.Checked, 1, 0))
                    Insert_Detail(T_ID.Text.Trim)
                    MyLog(ModuleType.MEM_CARD_TYPE, ActionType.UPDATE, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.Update, "Membership Card Type", T_ID.Text.Trim)
                End If
            Catch ex As Exception
                ' Any error is shown as a message. The header is written before Insert_Detail, so
                ' an error in the detail step is reported after the header change has already been
                ' made.
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, ex.Message)
            End Try
        ElseIf sender Is M_DUP Then
            If MyPermission(FrmRep.FrmReport, Permission.NEW_RE, UCase(Me.Name)) Then Exit Sub
            EnableCtrl(False, M_DELETE, M_ATTACH, M_DUP)
            EnableCtrl(True, M_SAVE)
            M_SAVE.Tag = ""
            ' Keeps every field and grid row and gives the copy a new ID, for example "GOLD"
            ' becomes "GOLD_Copy". Because the tag is cleared, saving inserts the copy, and the
            ' exist check rejects it if that ID is taken.
            T_ID.Text = T_ID.Text & "_Copy"
            ARR_INDEX(38) = -1 : T_ID.Focus()
        ElseIf sender Is M_ATTACH Then
            ' Opens the upload dialog with the form name and ID. After it closes, MyAttachFile is
            ' called with the path "POS_CARD_TYPE\" plus the ID and the M_ATTACH item.
            With New MT.MT_UPLOAD
                .Param.Add("POS_CARD_TYPE") : .Param.Add(T_ID.Text.Trim) : .ShowDialog() : MyAttachFile("POS_CARD_TYPE\" & T_ID.Text.Trim, "", M_ATTACH)
            End With
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.FrmReport, Permission.DELETE, UCase(Me.Name)) Then Exit Sub
            ' Stops before the confirmation prompt when SysInUsed returns True for this ID.
            Dim lID As String = T_ID.Text.Trim : If SysInUsed("POS_CARD_TYPE", lID) Then Exit Sub
            If Loading_Message(MSG_TYPE.Question, MSG_KEY.Del, "Membership Card Type", lID) Then
                ' Unlike Insert_Detail, deletion clears both item tables no matter which combo
                ' values are set. M_NEW then resets the form.
                DeleteTable("POS_CARD_TYPE", "var_id", "=", lID)
                DeleteTable("dorvolio_mt_acc_set", "var_groupid", "=", lID, "AND", "var_type", "IN", {"MEM-CARD-PAY", "MEM-CARD-POINT", "MEM-CARD-DIS", "MEM-CARD-SVC"})
                DeleteTable("pos_card_ite_dis", "var_typeid", "=", lID)
                DeleteTable("pos_card_ite_pmt", "var_typeid", "=", lID)
                DeleteTable("pos_card_point_conv", "var_typeid", "=", lID)
                DeleteTable("pos_card_ite_pri_point", "var_typeid", "=", lID)
                MyLog(ModuleType.MEM_CARD_TYPE, ActionType.DELETE, lID)
                Loading_Message(MSG_TYPE.Complete, MSG_KEY.Delete, "Membership Card Type", lID)
                M_NEW.PerformClick()
            End If
        ElseIf sender Is M_IMPORT Then
            ' Import and export open the same shared dialog modally, differing only in the mode
            ' argument.
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMPORT, IE.SYS_IE.FORM_NAME.POS_CARD_TYPE, "Membership Card Type")
                .Text = "Membership Card Type" : .ShowDialog()
            End With
        ElseIf sender Is M_EXPORT Then
            With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXPORT, IE.SYS_IE.FORM_NAME.POS_CARD_TYPE, "Membership Card Type")
                .Text = "Membership Card Type" : .ShowDialog()
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    ''' <summary>
    ''' Fills in default captions for the navigation and lookup buttons only when they have none.
    ''' </summary>
    Sub POS_CARD_TYPE_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        CaptionIfBlank(B_F, "<<") : CaptionIfBlank(B_P, "<") : CaptionIfBlank(B_N, ">") : CaptionIfBlank(B_L, ">>") : CaptionIfBlank(B_ID, "...")
        For Each B As Button In {B_ACC_PAY, B_ACC_POINT, B_ACC_DIS, B_ACC_SVC}
            CaptionIfBlank(B, "...")
        Next
    End Sub
End Class
