' Records one exchange rate for the currency in Param(0), for a chosen date and any of four
' modules (AP, AR, GL, POS), into dorvolio_mt_cur_rate. On load, a stored procedure supplies the
' other currency, the rate direction and A_DEC_RATE. On OK, the input is checked, one row per
' checked module is built in Ds, the existing rows for that id, date and those modules are
' deleted, and the new rows are inserted through Da(0). Param must hold at least one entry before
' the form loads.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Public Class MT_EXC_RAT
    Sub New()
        InitializeComponent()
        Param = New List(Of String)
        Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_mt_cur_rate"}, "MT_CUR_RAT", New String() {}, Ds)
    End Sub

    Public Sub MT_CUR_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Dim Tmp As DataSet
        '------------------------------------------------------------------------------
        Dim Cur As String = "USD"
        ' Table 0 gives the other currency, which stays USD when it has no row. Table 1 gives the
        ' direction and A_DEC_RATE. If table 1 is empty, A_TYPE stays Nothing, so OK stores the
        ' entered rate unchanged.
        Tmp = GetProcedure("DORVOLIO_PRO_LOAD_EXC_RAT", "P1", "EXCHANGE_RATE;" & Param(0))
        If Tmp.Tables(0).Rows.Count > 0 Then Cur = Tmp.Tables(0).Rows(0)(0)
        '------------------------------------------------------------------------------
        If Tmp.Tables(1).Rows.Count > 0 Then
            A_TYPE = Tmp.Tables(1).Rows(0)(0) : A_DEC_RATE = Tmp.Tables(1).Rows(0)(1)
            ' The label and T_2 make the prompt read "1 X = [rate] Y", so the entered rate is
            ' always measured in the second currency.
            If A_TYPE = "Home To Foreign" Then L_RATE.Text = "1 " & Cur & " =" : T_RATE.T_2.Text = Param(0) Else L_RATE.Text = "1 " & Param(0) & " =" : T_RATE.T_2.Text = Cur
        End If
        '------------------------------------------------------------------------------
        Me.Top = 0
    End Sub
    Public Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If C_LIST.CheckedItems.Count = 0 Then
            ' Setting DialogResult to None keeps the dialog open after the warning.
            MsgBox("The type of exchange rate must be select.", vbExclamation, AppMsg) : DialogResult = DialogResult.None : Return
        ElseIf ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE) <= 0 Then
            MsgBox("The exchange rate must be positive value.", vbExclamation, AppMsg) : T_RATE.T_1.Focus() : DialogResult = DialogResult.None : Return
        End If

        Dim DelList As New List(Of String)
        '------------------------------------------------------------------------------
        Ds.Tables(0).Rows.Clear()
        ' Index 0 is the "all" item and maps to no module. Indices 1 to 4 map to AP, AR, GL and
        ' POS. For Home To Foreign, an entry of 4 stores 0.25 in the fourth column and 4 in the
        ' fifth. Otherwise both columns hold 4.
        C_LIST.CheckedIndices.Cast(Of Int32).Where(Function(Ind) Ind > 0).ToList.ForEach(Sub(Ind)
                                                                                             Select Case Ind
                                                                                                 Case 1 : DelList.Add("AP") : Ds.Tables(0).Rows.Add(Param(0), "AP", D_DATE.Value.Date, If(A_TYPE = "Home To Foreign", 1 / ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE)), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE))
                                                                                                 Case 2 : DelList.Add("AR") : Ds.Tables(0).Rows.Add(Param(0), "AR", D_DATE.Value.Date, If(A_TYPE = "Home To Foreign", 1 / ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE)), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE))
                                                                                                 Case 3 : DelList.Add("GL") : Ds.Tables(0).Rows.Add(Param(0), "GL", D_DATE.Value.Date, If(A_TYPE = "Home To Foreign", 1 / ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE)), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE))
                                                                                                 Case 4 : DelList.Add("POS") : Ds.Tables(0).Rows.Add(Param(0), "POS", D_DATE.Value.Date, If(A_TYPE = "Home To Foreign", 1 / ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE)), ToDouble(T_RATE.T_1.Text.Trim, A_DEC_RATE))
                                                                                             End Select
                                                                                         End Sub)
        ' Deleting the same id, date and modules first stops the inserts from duplicating rows
        ' that were saved earlier.
        DeleteTable("dorvolio_mt_cur_rate", "var_id", "=", Param(0), "AND", "dat_date", "=", D_DATE.Value.Date.ToString("yyyy-MM-dd"), "AND", "var_modid", "IN", DelList.ToArray)
        ' The command builder creates the INSERT command that Update needs for the added rows.
        Dim MySqlCB As New MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
        '------------------------------------------------------------------------------
        Loading_Message(MSG_TYPE.Info_Msg, MSG_KEY.Save)
        DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Keeps item 0 in step with items 1 to 4 in both directions.
    ''' </summary>
    Public Sub MouseUpAndDown(sender As Object, e As MouseEventArgs) Handles C_LIST.MouseUp, C_LIST.MouseDown
        ' When the user acts on item 0, its new check state is copied to all four module items.
        If C_LIST.SelectedIndex = 0 Then
            If C_LIST.GetItemChecked(0) = True Then
                For i As Int32 = 1 To 4 : C_LIST.SetItemChecked(i, True) : Next
            Else
                For i As Int32 = 1 To 4 : C_LIST.SetItemChecked(i, False) : Next
            End If
        Else
            Dim CheckedCount As Int32 = C_LIST.CheckedIndices.Count
            ' Item 0 is left out of the count, so only module items count. Four of them checked
            ' turns item 0 on, and fewer turns it off.
            If C_LIST.GetItemChecked(0) Then CheckedCount = CheckedCount - 1
            If CheckedCount = 4 Then C_LIST.SetItemChecked(0, True) Else C_LIST.SetItemChecked(0, False)
        End If
    End Sub
    Public Property Param As List(Of String)
    '------------------------------------------------------------------------------
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet
    Private A_TYPE As String
    Private A_DEC_RATE As Int32
End Class
