Imports CustomClass.CustomModule

Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each move runs before the reload, because Pagination reads T_ID and C_TYPE only after the
    ''' move has set them.
    ''' </summary>
    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                Call MOVE_F(TableName, Field, OrderBy, OFFSET.AR_RF, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                Call MOVE_P(TableName, Field, OrderBy, OFFSET.AR_RF, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                Call MOVE_N(TableName, Field, OrderBy, OFFSET.AR_RF, Ctr, Cond, 0)
            Else
                Call MOVE_L(TableName, Field, OrderBy, OFFSET.AR_RF, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.LOADING_DATA, ex.Message)
            Exit Sub
        End Try
    End Sub

    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_METH, B_CLA, B_ACC, B_CUS, T_METH, C_TYPE, D_DATE, T_REF, T_CLA, T_DESC, T_ACC, T_CUS, T_PMT_REF)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_AUTO, M_CREDIT_GLACC)
    End Sub

    Public Sub Clear()
        ClearCtrl(New Control() {C_TYPE, D_DATE, L_STATUS, T_METH, T_CLA, T_CLA_NAME, T_ACC, T_ACC_NAME, T_CUS, T_CUS_NAME _
               , T_PMT_REF, T_REF, T_DESC, T_AMT.T_1, T_TOTAL_FUN.T_1, T_AMT.T_1, T_AMT.T_2, T_APP.T_1, T_APP.T_2, T_TOTAL.T_1 _
               , T_TOTAL.T_2, DGV}, True)
    End Sub

    Public Sub MyDefaultAccount()
        ' Only the first returned row is used, with column 0 as the account id and column 1 as its
        ' name; with no rows the account fields stay as they were.
        Dim DTAcc As DataTable = GetProcedure("DORVOLIO_LOAD_DEF_ACC", "P1", "CASH-RCP").Tables(0)
        If DTAcc.Rows.Count > 0 Then
            T_ACC.Text = DTAcc(0).Item(0)
            T_ACC_NAME.Text = DTAcc(0).Item(1)
        End If
    End Sub

    ''' <summary>
    ''' Fills the header from one source document, loads its customer's open documents and ticks
    ''' that document. The grid is cleared before the lookup, so an unknown P1 leaves an empty grid.
    ''' </summary>
    Public Sub MyGenerateFromDocument(ByVal P1 As String, ByVal TableName As String)
        Try
            DGV.Rows.Clear()
            Dim DT As DataTable = GetTable(TableName & " T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id" & _
                                                " LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id" _
                                         , "COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T2.var_pmttype, '') AS P_PMT_TYPE, " & _
                                         "COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_claid, '') AS P_CLA, " & _
                                         "COALESCE(T4.var_name, '') AS P_CLA_NAME", Nothing, "T1.var_id", "=", P1)
            If DT.Rows.Count > 0 Then
                ' A table name outside these three leaves the type unchanged.
                Select Case TableName
                    Case "dorvolio_ar_ret"
                        C_TYPE.SelectedItem = "Sale Return"
                    Case "dorvolio_ar_cn"
                        C_TYPE.SelectedItem = "Credit Note"
                    Case "dorvolio_ar_py"
                        C_TYPE.SelectedItem = "Prepayment"
                End Select
                T_CUS.Text = DT(0).Item("P_CUS")
                T_CUS_NAME.Text = DT(0).Item("P_CUS_NAME")
                T_CLA.Text = DT(0).Item("P_CLA")
                T_CLA_NAME.Text = DT(0).Item("P_CLA_NAME")
                T_CUR.Text = DT(0).Item("P_CUR")
                T_METH.Text = DT(0).Item("P_PMT_TYPE")

                MyDefaultAccount()
                MyCurrency(2)

                ' The source document is matched on the id kept in the Tag of cell 1, not on the
                ' shown value.
                Load_Press(T_CUS.Text.Trim, "***NEW***")
                Dim Row As DataGridViewRow = (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                                             Where CStr(MyRow.Cells(1).Tag) = P1).FirstOrDefault
                If Not IsNothing(Row) Then
                    DGV.CurrentCell = Row.Cells(10)
                    Row.Cells(10).Value = True
                End If

                ' Totals are recomputed here after the tick set above.
                Calculate_Master()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.LOADING_DATA)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns True to block the save, on the first failed check; False means every check passed.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        Dim ChildDt As DataTable, Cell As DataGridViewCell
        With C_TYPE
            If InvalidComboBox(C_TYPE, "Type") Then Return True
        End With

        With T_CUS
            If InvalidTextBoxDatabase(T_CUS, "Customer", "dorvolio_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim _
                                      , "AND", "tin_inactive", "=", 0) Then Return True
        End With

        With T_ACC
            If InvalidTextBoxDatabase(T_ACC, "Account", "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim _
                                      , "AND", "tin_inactive", "=", 0) Then Return True
        End With

        ' Payment method is optional, so it is only checked when filled in.
        If Not T_METH.Text.Trim = "" Then
            With T_METH
                If InvalidTextBoxDatabase(T_METH, "Payment Method", "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim _
                                          , "AND", "tin_inactive", "=", 0) Then Return True
            End With
        End If

        ' The class is only checked against the database when SysClass accepts it.
        If SysClass(T_CLA.Text.Trim) Then
            With T_CLA
                If InvalidTextBoxDatabase(T_CLA, "Class", "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim _
                                          , "AND", "tin_inactive", "=", 0) Then Return True
            End With
        End If

        If MyDisallowMultiCurrency(Enum_People.CUSTOMER, T_CUR.Text.Trim, "'" & T_ACC.Text.Trim & "'") Then Return True

        ' Commits any pending checkbox edit, so column 10 is read with its latest value.
        DGV.EndEdit()
        DGV.Select()
        If InvalidLineNumber(DGV) Then
            Return True
        End If

        Dim MyArr() As Object = (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                                         Where CBool(MyRow.Cells(10).Value) = True _
                                         Select MyRow.Cells(1).Value).ToArray

        ChildDt = Nothing
        Select Case C_TYPE.Text.Trim.ToLower
            Case "sale return"
                ChildDt = GetTable("dorvolio_ar_ret T1", "T1.var_id, T1.var_cusid", Nothing, "T1.var_id", "IN", MyArr)
            Case "credit note"
                ChildDt = GetTable("dorvolio_ar_cn T1", "T1.var_id, T1.var_cusid", Nothing, "T1.var_id", "IN", MyArr)
            Case "prepayment"
                ' Prepayments are also limited to rows whose var_type is "Prepayment".
                ChildDt = GetTable("dorvolio_ar_py T1", "T1.var_id, T1.var_cusid", Nothing, "T1.var_type", "=", "Prepayment" _
                                   , "AND", "T1.var_id", "IN", MyArr)
        End Select
        ' The key is document id plus customer id. A ticked document that belongs to another
        ' customer is therefore not found.
        ChildDt.PrimaryKey = New DataColumn() {ChildDt.Columns(0), ChildDt.Columns(1)}

        ' Rows with an empty Tag in cell 1 do not stand for a document and are skipped.
        Cell = (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                Where CStr(MyRow.Cells(1).Tag) <> "" And ChildDt.Rows.Find(New Object() {MyRow.Cells(1).Value, T_CUS.Text.Trim}) Is Nothing And MyRow.Cells(1).Value IsNot Nothing _
                Select MyRow.Cells(1)).FirstOrDefault
        If Not IsNothing(Cell) Then
            MsgBox("The customer you chosen is not exist document: '" & Cell.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = Cell
            Return True
        End If

        ' Second check against the procedure's list for this customer, refund id and type. It is
        ' keyed on document id alone.
        ChildDt = GetProcedure("DORVOLIO_PRO_LOAD_RF_PRESS", "P1", T_CUS.Text.Trim, "P2", T_ID.Text.Trim _
                               , "P3", C_TYPE.Text.Trim, "P4", P_DEC_AMT_FOR, "P5", 1).Tables(0)
        ChildDt.PrimaryKey = New DataColumn() {ChildDt.Columns(0)}
        Cell = (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                Where CStr(MyRow.Cells(1).Tag) <> "" And ChildDt.Rows.Find(MyRow.Cells(1).Value) Is Nothing And MyRow.Cells(1).Value IsNot Nothing _
                Select MyRow.Cells(1)).FirstOrDefault
        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.WAR, MSG_KEY.NOT_EXIST_DOC)
            DGV.CurrentCell = Cell
            Return True
        End If

        ' A document row whose id cell has been emptied blocks the save.
        Cell = (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                Where CStr(MyRow.Cells(1).Tag) <> "" And CStr(MyRow.Cells(1).Value) = "" _
                Select MyRow.Cells(1)).FirstOrDefault
        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.WAR, MSG_KEY.EMPTY_DOCU)
            DGV.CurrentCell = Cell
            Return True
        End If

        ' CDbl(True) is -1, so this sum is minus the number of ticked rows and is 0 only when none
        ' is ticked.
        If (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
            Where CStr(MyRow.Cells(1).Tag) <> "" Select CDbl(MyRow.Cells(10).Value)).Sum = 0 Then
            Loading_Message(MSG_TYPE.WAR, MSG_KEY.ZERO_AMOUNT)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Column 5 is the amount, 8 the amount applied, 9 the amount refunded and 6 what remains. For
    ''' example, amount 100 and applied 30: ticked gives column 9 = 70 and column 6 = 0; unticked
    ''' gives column 9 = 0 and column 6 = 70.
    ''' </summary>
    Public Sub Calculate_Detail(ColInd As Integer, RowInd As Integer)
        Dim DblAmt, DblApp As Double
        Dim Row As DataGridViewRow = DGV.Rows.Item(RowInd)
        With Row
            If Not .IsNewRow Then
                DblAmt = ToDouble(Row.Cells(5).Value, P_DEC_AMT_FOR)
                DblApp = ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR)
                ' Column 9 is only reset on a tick change. An edit to another column keeps it and
                ' recomputes column 6 alone.
                If ColInd = 10 Then
                    If Row.Cells(10).Value = True Then
                        Row.Cells(9).Value = ToDouble(DblAmt - DblApp, P_DEC_AMT_FOR)
                    Else
                        Row.Cells(9).Value = 0.0
                    End If
                End If
                Row.Cells(6).Value = ToDouble(DblAmt - DblApp - ToDouble(Row.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            End If
        End With
        Call Calculate_Master()
    End Sub

    ''' <summary>
    ''' Only ticked rows are summed, in document currency.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim DblAmt, DblApp, DblPay As Double
        Call (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                        Where CDbl(MyRow.Cells(10).Value) = True).ToList.ForEach(Sub(Row As DataGridViewRow)
                                                                                     DblAmt += ToDouble(Row.Cells(5).Value, P_DEC_AMT_FOR)
                                                                                     DblApp += ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR)
                                                                                 End Sub)

        DblPay = ToDouble(DblAmt + DblApp, P_DEC_AMT_FOR)
        T_AMT.T_1.Text = ToDoubleFormat(DblAmt, P_DEC_AMT_FOR)
        T_APP.T_1.Text = ToDoubleFormat(DblApp, P_DEC_AMT_FOR)
        T_TOTAL.T_1.Text = ToDoubleFormat(DblPay, P_DEC_AMT_FUN)
        ' The rate is read unrounded and only the product is rounded. For example, 150.00 at rate
        ' 4.1 gives 615.00.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(DblPay * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
    End Sub

    ''' <summary>
    ''' Spreads Balance(0) over the rows in grid order. Each row gets its full balance until one can
    ''' take what is left, and that row gets the remainder. For example, 100 over balances 40 and 80
    ''' gives 40, then 60. Balance(0) is decreased in place, so the caller sees what was not spread.
    ''' </summary>
    Public Sub Calculate_AutoPay(ByVal Balance() As Double)
        Call (From Row As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
              ).ToList.ForEach(Sub(Row As DataGridViewRow)
                                   Row.Cells(10).Value = False
                               End Sub)
        Dim Cell As DataGridViewCell = (From Row As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                                        Where CDbl(Row.Cells(10).Value) = True Select Row.Cells(9)).FirstOrDefault
        If IsNothing(Cell) Then
            For Each Row As DataGridViewRow In DGV.Rows
                ' Changed is cleared before each write to column 9.
                Changed = False
                Dim DblBal As Double = ToDouble(ToDouble(Row.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                ' A row whose balance equals the remainder also takes it and ends the loop.
                If DblBal >= ToDouble(Balance(0), P_DEC_AMT_FOR) Then
                    Row.Cells(9).Value = Balance(0)
                    Exit Sub
                End If
                Dim Paid As Double = DblBal
                Row.Cells(9).Value = Paid
                Balance(0) = ToDouble(Balance(0) - Paid, P_DEC_AMT_FOR)
            Next
        Else
            Changed = False
            Cell.Value = Balance(0)
        End If
    End Sub
End Class
