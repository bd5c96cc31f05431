' Runs the entry side of a form that refunds a customer's credits. It pages between saved records,
' enables and clears the controls, and fills a new record from a return, credit note or
' prepayment. It also checks the record before save and keeps the line and header totals. Each
' grid line is one credit: amount in column 5, applied to accounts in 8, refunded in 9, tick in
' 10, and what stays open in 6. Calculate_Detail recomputes one line and then Calculate_Master the
' totals, Calculate_AutoPay spreads a lump sum over the lines, and Permission_Save reads the same
' columns and returns True to stop a save.
Imports CustomClass.CustomModule

Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All four buttons pass the same table, fields, order, offset and condition to their MOVE_
    ''' routine, and any sender other than first, previous or next falls to MOVE_L. An error stops
    ''' the move and shows the exception text as a loading error.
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

    ''' <summary>
    ''' Switches the lookup buttons, header inputs and menu actions together; the grid and the
    ''' totals are in neither list.
    ''' </summary>
    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_METH, B_CLA, B_ACC, B_CUS, T_METH, C_TYPE, D_DATE, T_REF, T_CLA, T_DESC, T_ACC, T_CUS, T_PMT_REF)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_AUTO, M_CREDIT_GLACC)
    End Sub

    ''' <summary>
    ''' T_CUR and T_RATE1 are not in this list, so Calculate_Master keeps using the last rate until
    ''' something else resets it.
    ''' </summary>
    Public Sub Clear()
        ClearCtrl(New Control() {C_TYPE, D_DATE, L_STATUS, T_METH, T_CLA, T_CLA_NAME, T_ACC, T_ACC_NAME, T_CUS, T_CUS_NAME _
               , T_PMT_REF, T_REF, T_DESC, T_AMT.T_1, T_TOTAL_FUN.T_1, T_AMT.T_1, T_AMT.T_2, T_APP.T_1, T_APP.T_2, T_TOTAL.T_1 _
               , T_TOTAL.T_2, DGV}, True)
    End Sub

    Public Sub MyDefaultAccount()
        ' The procedure's first row gives the account id in column 0 and its name in column 1;
        ' with no row, the account fields keep what they held.
        Dim DTAcc As DataTable = GetProcedure("DORVOLIO_LOAD_DEF_ACC", "P1", "CASH-RCP").Tables(0)
        If DTAcc.Rows.Count > 0 Then
            T_ACC.Text = DTAcc(0).Item(0)
            T_ACC_NAME.Text = DTAcc(0).Item(1)
        End If
    End Sub

    Public Sub MyGenerateFromDocument(ByVal P1 As String, ByVal TableName As String)
        Try
            DGV.Rows.Clear()
            ' COALESCE turns a missing customer, class, currency or payment type into an empty
            ' string, so the assignments below never receive a database null.
            Dim DT As DataTable = GetTable(TableName & " T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id" & _
                                                " LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id" _
                                         , "COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T2.var_pmttype, '') AS P_PMT_TYPE, " & _
                                         "COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_claid, '') AS P_CLA, " & _
                                         "COALESCE(T4.var_name, '') AS P_CLA_NAME", Nothing, "T1.var_id", "=", P1)
            If DT.Rows.Count > 0 Then
                ' Any other table name leaves the type as it was.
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

                ' When a default exists, it replaces any account already entered.
                MyDefaultAccount()
                MyCurrency(2)

                ' The source document is matched on its id in the first cell.
                Load_Press(T_CUS.Text.Trim, "***NEW***")
                ' Load_Press fills the grid with this customer's credits, and only the line for P1
                ' is ticked; with no match nothing is ticked, but the totals are still recomputed.
                Dim Row As DataGridViewRow = (From MyRow As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() _
                                             Where Not MyRow.IsNewRow AndAlso NullOK(MyRow.Cells(0).Value) = P1).FirstOrDefault
                If Not IsNothing(Row) Then
                    ' Making the tick cell current before setting it puts focus on the source
                    ' credit's line.
                    DGV.CurrentCell = Row.Cells(10)
                    Row.Cells(10).Value = True
                End If

                Calculate_Master()
            End If
        Catch ex As Exception
            ' Unlike paging, this error message leaves out the exception text.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.LOADING_DATA)
            Exit Sub
        End Try
    End Sub

    Public Function Permission_Save() As Boolean
        If InvalidComboBox(C_TYPE, "Type") Then Return True
        If InvalidTextBoxDatabase(T_CUS, "Customer", "dorvolio_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        If InvalidTextBoxDatabase(T_ACC, "Account", "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        If Not T_METH.Text.Trim = "" Then
            If InvalidTextBoxDatabase(T_METH, "Payment Method", "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, "Class", "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        If MyDisallowMultiCurrency(Enum_People.CUSTOMER, T_CUR.Text.Trim, "'" & T_ACC.Text.Trim & "'") Then Return True

        ' EndEdit commits a value still being typed so the checks below read it, and Select
        ' returns focus to the grid for the messages that follow.
        DGV.EndEdit()
        DGV.Select()
        If InvalidLineNumber(DGV) Then Return True

        ' Each credit refunded or applied (9, 8) must be an open credit of this customer and type
        ' (DORVOLIO_PRO_LOAD_RF_PRESS), with nothing less than 0 left of it (6).
        Dim ChildDt As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_RF_PRESS", "P1", T_CUS.Text.Trim, "P2", T_ID.Text.Trim, "P3", C_TYPE.Text.Trim, "P4", P_DEC_AMT_FOR, "P5", 1).Tables(0)
        ' Keying the table on its first column lets Rows.Find look up each line's credit id
        ' directly.
        ChildDt.PrimaryKey = New DataColumn() {ChildDt.Columns(0)}
        ' A line counts only when it refunds or applies something. A line with 9 = 0 and 8 = 0 is
        ' ignored even if its id is not open, while one with 9 = 400 and 6 = -50 is refused, and
        ' focus lands on its refund cell.
        Dim Cell As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow)() _
                                 .Where(Function(x) Not x.IsNewRow AndAlso ToDouble(x.Cells(9).Value) + ToDouble(x.Cells(8).Value) <> 0 AndAlso
                                        (ChildDt.Rows.Find(NullOK(x.Cells(0).Value)) Is Nothing OrElse ToDouble(x.Cells(6).Value, P_DEC_AMT_FOR) < 0)).Select(Function(x) x.Cells(9)).FirstOrDefault
        If Not IsNothing(Cell) Then
            MsgBox("'" & NullOK(Cell.OwningRow.Cells(0).Value) & "' is not an open credit of this customer, or more than its balance is refunded. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = Cell
            Return True
        End If
        ' Only refunds (9) are summed, over lines with a value in column 3, so a record that only
        ' applies credits to accounts (8) is still refused as zero.
        If DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow AndAlso Not IsNothing(x.Cells(3).Value)).Sum(Function(y) Val(y.Cells(9).Value)) = 0 Then
            Loading_Message(MSG_TYPE.WAR, MSG_KEY.ZERO_AMOUNT)
            Return True
        End If
        ' False means every check passed and the save may go on.
        Return False
    End Function

    ''' <summary>
    ''' Only a change to the tick (10) rewrites the refund; a change to any other column just
    ''' recomputes the remainder from the refund already there.
    ''' </summary>
    Public Sub Calculate_Detail(ColInd As Integer, RowInd As Integer)
        Dim DblAmt, DblApp As Double
        Dim Row As DataGridViewRow = DGV.Rows.Item(RowInd)
        With Row
            If Not .IsNewRow Then
                DblAmt = ToDouble(Row.Cells(5).Value, P_DEC_AMT_FOR)
                DblApp = ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR)
                ' With amount 500 and applied 100, ticking sets 9 to 400 and 6 to 0, and unticking
                ' sets 9 to 0 and 6 to 400.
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

    ''' <summary>Totals of every line: refunded (9), applied to accounts (8), and both.</summary>
    Public Sub Calculate_Master()
        Dim DblAmt, DblApp, DblPay As Double
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList.ForEach(Sub(Row As DataGridViewRow)
                                                                                           DblApp += ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR)
                                                                                           DblAmt += ToDouble(Row.Cells(9).Value, P_DEC_AMT_FOR)
                                                                                       End Sub)
        ' The sum is rounded at the foreign precision but shown at the functional one.
        DblPay = ToDouble(DblAmt + DblApp, P_DEC_AMT_FOR)
        T_AMT.T_1.Text = ToDoubleFormat(DblAmt, P_DEC_AMT_FOR)
        T_APP.T_1.Text = ToDoubleFormat(DblApp, P_DEC_AMT_FOR)
        T_TOTAL.T_1.Text = ToDoubleFormat(DblPay, P_DEC_AMT_FUN)
        ' A rate of zero or less counts as 1, so a total of 500 shows 750 at rate 1.5 and 500 at
        ' rate 0.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(DblPay * If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)), P_DEC_AMT_FUN)
    End Sub

    Public Sub Calculate_AutoPay(ByVal Balance As Double())

        ' Every row, the new row included, gets these columns locked, while columns 0, 7 and 9
        ' keep their current state.
        DGV.Rows.Cast(Of DataGridViewRow)().ToList.ForEach(Sub(x)
                                                               x.Cells(1).ReadOnly = True
                                                               x.Cells(2).ReadOnly = True
                                                               x.Cells(3).ReadOnly = True
                                                               x.Cells(4).ReadOnly = True
                                                               x.Cells(5).ReadOnly = True
                                                               x.Cells(6).ReadOnly = True
                                                               x.Cells(8).ReadOnly = True
                                                               x.Cells(10).ReadOnly = True
                                                           End Sub)

        ' The amount is spread over the credits oldest first (AUTOPAY.Spread), each taking what it
        ' has open (5 less 8): 700 over 300 and 500 gives 300 and 400. The tick (10) first, as it
        ' sets the whole balance; CellValueChanged on 9 then keeps 6 the amount left.
        Dim Rows As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList
        ' Each line must hold a date in column 2, since CDate converts it for the spread.
        Dim Share As Double() = Lib2.AUTOPAY.Spread(Balance, Rows.Select(Function(x) ToDouble(x.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(x.Cells(8).Value, P_DEC_AMT_FOR)).ToList,
                                                    Rows.Select(Function(x) CDate(x.Cells(2).Value)).ToList, P_DEC_AMT_FOR)
        For I As Integer = 0 To Rows.Count - 1
            ' A credit given no share is unticked and ends with 0 refunded.
            Rows(I).Cells(10).Value = Share(I) > 0
            Changed = False
            Rows(I).Cells(9).Value = Share(I)
        Next

    End Sub
End Class
