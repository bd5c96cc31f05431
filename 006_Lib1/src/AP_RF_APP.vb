Imports CustomClass
Imports CustomClass.CustomModule
''' <summary>
''' Apply to GL Account of one line of a refund (AP_RF): the part of the credit document (purchase
''' return, debit note or prepayment) of that line that goes to GL accounts instead of being
''' refunded. Params, by position: 0 vendor, 1 refund id, 2 credit document, 3 amount decimals,
''' 4 home amount decimals, 5 rate decimals, 6 rate. DT_TEMP is a copy of the refund's GL rows
''' (dorvolio_ap_rf_2: var_id, var_refid the credit document, int_line, var_accid, var_claid,
''' var_desc, dou_amt, dou_funamt); the caller fills the labels: L_7 the amount of the credit, L_8
''' the amount applied, L_10 the amount refunded. On OK, L_8 holds the new amount applied and
''' DT_TEMP only the rows of this credit document.
''' </summary>
Public Class AP_RF_APP

    Public Property Params As New List(Of Object)
    Public Property DT_TEMP As DataTable

    Private ReadOnly Property DecAmt As Integer
        Get
            Return ToInt(Params(3))
        End Get
    End Property

    Private Sub AP_RF_APP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        L_CUR7.Text = ToDoubleFormat(Params(6), ToInt(Params(5)))
        COL_AMT.DefaultCellStyle.Format = "N" & DecAmt
        Try
            For Each R As DataRow In DT_TEMP.Rows.Cast(Of DataRow).Where(Function(X) X.RowState <> DataRowState.Deleted AndAlso NullOK(X("var_refid")) = NullOK(Params(2)))
                DGV1.Rows.Add(R("var_accid"), AccountName(R("var_accid")), R("var_desc"), ToDouble(R("dou_amt"), DecAmt))
            Next
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
        Calculate()
    End Sub

    Private Function AccountName(Id As Object) As String
        Dim DT As DataTable = GetTable("dorvolio_mt_acc", "COALESCE(var_name, '')", Nothing, {"var_id", "=", NullOK(Id).Trim})
        Return If(DT.Rows.Count > 0, NullOK(DT(0)(0)), "")
    End Function

    Private Function Lines() As List(Of DataGridViewRow)
        Return DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(X) Not X.IsNewRow AndAlso ToDouble(X.Cells("COL_AMT").Value, DecAmt) <> 0).ToList
    End Function

    ''' <summary>
    ''' L_8 the total applied to GL accounts, L_11 what is left of the credit after it, for example
    ''' 500.00 - 120.00 = 380.00.
    ''' </summary>
    Sub Calculate()
        Dim Applied As Double = ToDouble(Lines.Sum(Function(R) ToDouble(R.Cells("COL_AMT").Value, DecAmt)), DecAmt)
        L_8.Text = ToDoubleFormat(Applied, DecAmt)
        L_11.Text = ToDoubleFormat(ToDouble(L_7.Text, DecAmt) - ToDouble(L_9.Text, DecAmt) - Applied, DecAmt)
    End Sub

    Private Sub DGV1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellEndEdit
        ' Mono ends the edit of the empty last row before that row joins the grid (its cells still
        ' read empty here), so the row is read once it has joined.
        BeginInvoke(New Action(Sub()
                                   If e.ColumnIndex = COL_ACC.Index Then
                                       DGV1(COL_ACC_NAME.Index, e.RowIndex).Value = AccountName(DGV1(e.ColumnIndex, e.RowIndex).Value)
                                   ElseIf e.ColumnIndex = COL_AMT.Index Then
                                       DGV1(e.ColumnIndex, e.RowIndex).Value = ToDouble(DGV1(e.ColumnIndex, e.RowIndex).Value, DecAmt)
                                   End If
                                   Calculate()
                               End Sub))
    End Sub

    Private Sub DGV1_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV1.UserDeletedRow
        Calculate()
    End Sub

    ''' <summary>Picks the account of a line from the account list.</summary>
    Private Sub DGV1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        If e.RowIndex < 0 OrElse e.ColumnIndex <> COL_ACC.Index Then Exit Sub
        With New DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
            .Pro_Param.Add(NullOK(DGV1(e.ColumnIndex, e.RowIndex).Value).Trim)
            .Pro_Param.Add("TRUE")
            If .ShowDialog = DialogResult.OK Then
                DGV1(COL_ACC.Index, e.RowIndex).Value = NullOK(.dgv.SelectedRows(0).Cells(0).Value)
                DGV1(COL_ACC_NAME.Index, e.RowIndex).Value = NullOK(.dgv.SelectedRows(0).Cells(1).Value)
                DGV1.NotifyCurrentCellDirty(True)
            End If
        End With
    End Sub

    ''' <summary>Every line needs an account, and the amount applied and refunded stays within the credit.</summary>
    Function Valid() As Boolean
        For Each R As DataGridViewRow In Lines()
            If Not Exist("dorvolio_mt_acc", "var_id", {"var_id", "=", NullOK(R.Cells("COL_ACC").Value).Trim}, Nothing, False) Then
                MsgBox("Account """ & NullOK(R.Cells("COL_ACC").Value) & """ does not exist.", MsgBoxStyle.Exclamation, AppMsg)
                DGV1.CurrentCell = R.Cells("COL_ACC")
                Return False
            End If
        Next
        If ToDouble(L_11.Text, DecAmt) < ToDouble(L_10.Text, DecAmt) Then
            MsgBox("- Total Applied : " & L_8.Text & " with the refund " & L_10.Text & " is bigger than" & vbCrLf & "- Amount : " & L_7.Text & vbCrLf & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Leaves in DT_TEMP the GL rows of this credit document, numbered after the rows of the other
    ''' documents, with the home amount at the rate.
    ''' </summary>
    Sub Apply()
        Dim Others As List(Of DataRow) = DT_TEMP.Rows.Cast(Of DataRow).Where(Function(R) R.RowState <> DataRowState.Deleted AndAlso NullOK(R("var_refid")) <> NullOK(Params(2))).ToList
        Dim Line As Integer = Others.Select(Function(R) ToInt(R("int_line"))).DefaultIfEmpty(0).Max
        DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf DT_TEMP.Rows.Remove)
        For Each L As DataGridViewRow In Lines()
            Line += 1
            Dim R As DataRow = DT_TEMP.NewRow
            R("var_id") = Params(1) : R("var_refid") = Params(2) : R("int_line") = Line
            R("var_accid") = NullOK(L.Cells("COL_ACC").Value).Trim : R("var_claid") = L_5.Text.Trim : R("var_desc") = NullOK(L.Cells("COL_DESC").Value)
            R("dou_amt") = ToDouble(L.Cells("COL_AMT").Value, DecAmt)
            R("dou_funamt") = ToDouble(R("dou_amt") * ToDoubleNoRound(Params(6)), ToInt(Params(4)))
            DT_TEMP.Rows.Add(R)
        Next
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        DGV1.EndEdit()
        Calculate()
        If Not Valid() Then Exit Sub
        Apply()
        DialogResult = DialogResult.OK
    End Sub

End Class
