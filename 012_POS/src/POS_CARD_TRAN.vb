Imports CustomClass
Imports CustomClass.CustomModule

''' <summary>
''' Card transaction (pos_card_tran): money or points put on, adjusted on, moved from or refunded
''' from a membership card. Opened from the card transaction reports (CrystalView M010D002/3), which
''' set ARR_INDEX(40) and click B_N to show the transaction clicked.
''' </summary>
Public Class POS_CARD_TRAN
    ''' <summary>ARR_INDEX slot of the record shown (MOVE_F/P/N/L).</summary>
    Const SLOT As Integer = 40
    Dim TableName As String = "pos_card_tran T1"
    Dim OrderBy As String = "T1.var_id"
    Dim Field As String = "COALESCE(T1.var_id,'') AS var_id,T1.dat_date,COALESCE(T1.var_cardid,'') AS var_cardid,COALESCE(T1.var_type,'') AS var_type,COALESCE(T1.var_tocardid,'') AS var_tocardid,COALESCE(T1.dou_amt,0) AS dou_amt,COALESCE(T1.dou_point,0) AS dou_point,COALESCE(T1.var_desc,'') AS var_desc"
    Dim Ctr() As Control
    Dim Cond As Object() = Nothing

    Sub New()
        InitializeComponent()
        ' One control per column of Field, in the same order.
        Ctr = {T_ID, D_DATE, T_CARD, C_TYPE, T_TO_CARD, T_AMT, T_POINT, T_DESC}
        C_TYPE.Items.AddRange({"Refill", "Adjust", "Transfer", "Refund"})
    End Sub

    Private Sub POS_CARD_TRAN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        M_NEW.PerformClick()
    End Sub

    Private Function Permission_Save() As Boolean
        If T_ID.Text.Trim = "" Then Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Enter_Required_Value, {}) : T_ID.Focus() : Return True
        If M_SAVE.Tag = "" AndAlso Exist("pos_card_tran", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"Transaction ID", T_ID.Text.Trim}, True) Then T_ID.Focus() : Return True
        If InvalidTextBoxDatabase(T_CARD, {L_CARD.Text.Trim}, "pos_card", "var_id", {"var_id", "=", T_CARD.Text.Trim}) Then Return True
        If C_TYPE.SelectedIndex < 0 Then Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Enter_Required_Value, {}) : C_TYPE.Focus() : Return True
        If C_TYPE.Text = "Transfer" Then
            If T_TO_CARD.Text.Trim = T_CARD.Text.Trim Then MsgBox("A transfer needs another card.", MsgBoxStyle.Exclamation, AppMsg) : T_TO_CARD.Focus() : Return True
            If InvalidTextBoxDatabase(T_TO_CARD, {L_TO_CARD.Text.Trim}, "pos_card", "var_id", {"var_id", "=", T_TO_CARD.Text.Trim}) Then Return True
        End If
        If ToDouble(T_AMT.Text) = 0 AndAlso ToDouble(T_POINT.Text) = 0 Then MsgBox("Enter an amount or points.", MsgBoxStyle.Exclamation, AppMsg) : T_AMT.Focus() : Return True
        Return False
    End Function

    Sub MENU_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            ClearCtrl({T_ID, T_CARD, T_TO_CARD, T_AMT, T_POINT, T_DESC}, True)
            C_TYPE.SelectedIndex = -1
            D_DATE.Value = Now
            EnableCtrl(False, M_DELETE)
            EnableCtrl(True, M_SAVE)
            ' An empty Tag saves a new transaction, "Save" updates the one shown.
            M_SAVE.Tag = ""
            ARR_INDEX(SLOT) = -1
            T_ID.Focus()
        ElseIf sender Is M_SAVE Then
            Try
                If MyPermission(FrmRep.FrmReport, If(M_SAVE.Tag = "", Permission.NEW_RE, Permission.EDIT), UCase(Me.Name)) Then Exit Sub
                If Permission_Save() Then Exit Sub
                Dim VALUES As Object() = {"var_id", T_ID.Text.Trim, "dat_date", D_DATE.Value, "var_cardid", T_CARD.Text.Trim, "var_type", C_TYPE.Text,
                                          "var_tocardid", If(C_TYPE.Text = "Transfer", T_TO_CARD.Text.Trim, ""), "dou_amt", ToDouble(T_AMT.Text.Trim, 2),
                                          "dou_point", ToDouble(T_POINT.Text.Trim, 2), "var_desc", T_DESC.Text.Trim, "var_uid", UID}
                If M_SAVE.Tag = "" Then
                    InsertTable("pos_card_tran", VALUES)
                    M_SAVE.Tag = "Save" : EnableCtrl(True, M_DELETE)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.Save, "Card Transaction", T_ID.Text.Trim)
                Else
                    UpdateTable("pos_card_tran", {"var_id", "=", T_ID.Text.Trim}, VALUES)
                    Loading_Message(MSG_TYPE.Complete, MSG_KEY.Update, "Card Transaction", T_ID.Text.Trim)
                End If
            Catch ex As Exception
                Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, ex.Message)
            End Try
        ElseIf sender Is M_DELETE Then
            If MyPermission(FrmRep.FrmReport, Permission.DELETE, UCase(Me.Name)) Then Exit Sub
            Dim lID As String = T_ID.Text.Trim
            If Loading_Message(MSG_TYPE.Question, MSG_KEY.Del, "Card Transaction", lID) Then
                DeleteTable("pos_card_tran", "var_id", "=", lID)
                Loading_Message(MSG_TYPE.Complete, MSG_KEY.Delete, "Card Transaction", lID)
                M_NEW.PerformClick()
            End If
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, SLOT, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, SLOT, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, SLOT, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, SLOT, Ctr, Cond, 0)
            End If
            If ARR_INDEX(SLOT) < 0 Then Exit Sub
            M_SAVE.Tag = "Save"
            EnableCtrl(True, M_DELETE, M_SAVE)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub

    ''' <summary>Lookups: a transaction to show (B_ID) or a card (B_CARD, B_TO_CARD).</summary>
    Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ID.Click, B_CARD.Click, B_TO_CARD.Click
        Try
            Dim BOX As TextBox = If(sender Is B_ID, T_ID, If(sender Is B_CARD, T_CARD, T_TO_CARD))
            Dim DIA As New DIALOG With {.Pro_ProcedureName = If(sender Is B_ID, "POS_PRO_DIALOG_CARD_TRAN", "POS_PRO_DIALOG_CARD")}
            DIA.Pro_Param.Add(BOX.Text.Trim)
            If Not sender Is B_ID Then DIA.Pro_Param.Add("FALSE")
            If DIA.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            If sender Is B_ID Then
                ARR_INDEX(SLOT) = INDEX_NUM("pos_card_tran", DIA.dgv.SelectedRows(0).Cells(0).Value, "")
                B_N.PerformClick()
            Else
                BOX.Text = NullOK(DIA.dgv.SelectedRows(0).Cells(0).Value)
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub

    Private Sub C_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        T_TO_CARD.Enabled = C_TYPE.Text = "Transfer"
        B_TO_CARD.Enabled = T_TO_CARD.Enabled
    End Sub

    Private Sub T_AMT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_AMT.KeyPress, T_POINT.KeyPress
        DoubleInput(e, sender)
    End Sub
End Class
