' Handles the refund of vendor credits on an accounts payable form, where each grid row is one
' credit. Column 0 holds its id, 2 its date, 5 its open amount, 8 the part applied, 9 the refund,
' 6 what stays open and 10 a tick. Rows are filled from a source document or by navigation. Every
' change to a row's figures ends in Calculate_Master, which rebuilds the header totals.
' Permission_Save checks the header and then the lines, and returns True to block saving.
' Calculate_AutoPay spreads an amount over the rows by their dates.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AP_RF
    Inherits Form

    ''' <summary>
    ''' The same condition array is passed to all four navigation calls, so they filter on the same
    ''' criteria.
    ''' </summary>
    Private Cond As Object()

    ''' <summary>
    ''' The four buttons share this handler, and the button is matched by reference. Any exception
    ''' is shown together with its message instead of being raised further.
    ''' </summary>
    Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_P.Click, B_F.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.F4, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.F4, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.F4, Ctr, Cond, 0)
            Else
                ' Only B_L is left for this branch, because the handler is wired to just four
                ' buttons.
                MOVE_L(TableName, Field, OrderBy, OFFSET.F4, Ctr, Cond, 0)
            End If
            ' The form reloads after every move, using the trimmed id and type.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.General, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Header inputs and menu items are switched together, so the form is either fully editable or
    ''' fully locked.
    ''' </summary>
    Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_METH, B_CLA, B_ACC, B_CUS, T_METH, C_TYPE, D_DATE, T_REF, T_CLA, T_DESC, T_ACC, T_CUS, T_PMT_REF)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_AUTO, M_CREDIT_GLACC)
    End Sub

    Sub Clear()
        ' The grid is cleared with the header and total boxes.
        ClearCtrl(New Control() {C_TYPE, D_DATE, L_STATUS, T_METH, T_CLA, T_CLA_NAME, T_ACC, T_ACC_NAME, T_CUS, T_CUS_NAME, T_PMT_REF, T_REF, _
                  T_DESC, T_AMT.T_1, T_TOTAL_FUN.T_1, T_AMT.T_1, T_AMT.T_2, T_APP.T_1, T_APP.T_2, T_TOTAL.T_1, T_TOTAL.T_2, DGV}, True)
    End Sub

    Sub MyDefaultAccount()
        Dim _Def As DataTable
        ' Column 0 of the first row is taken as the account id and column 1 as its name. When no
        ' row comes back, the account boxes keep what they had.
        _Def = GetProcedure("DORVOLIO_LOAD_DEF_ACC", "P1", "CASH-PMT").Tables(0)
        If _Def.Rows.Count > 0 Then
            T_ACC.Text = _Def(0).Item(0)
            T_ACC_NAME.Text = _Def(0).Item(1)
        End If
    End Sub

    ''' <summary>
    ''' The TableName parameter hides the class member of the same name inside this method, so only
    ''' the source table is used here.
    ''' </summary>
    Sub MyGenerateFromDocument(P1 As String, ByVal TableName As String)
        Try
            DGV.Rows.Clear()
            Dim Sql1 As String = TableName & " T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id" & _
                                " LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id"
            ' COALESCE turns missing vendor or class data into empty strings, so the Text
            ' assignments below never receive DBNull.
            Dim Field As String = "COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T2.var_pmttype, '') AS P_PMT_TYPE," & _
                                  " COALESCE(T1.var_venid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME," & _
                                  " COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME"
            ' The rows are filtered on T1.var_id = P1, and only the first row is read.
            Dim _Tbl As DataTable = CustomModule.GetTable(Sql1, Field, Nothing, New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            If _Tbl.Rows.Count > 0 Then
                ' A table name other than these three leaves C_TYPE unchanged.
                Select Case TableName
                    Case "dorvolio_ap_ret"
                        C_TYPE.SelectedItem = "Purchase Return"
                    Case "dorvolio_ap_dn"
                        C_TYPE.SelectedItem = "Debit Note"
                    Case "dorvolio_ap_py"
                        C_TYPE.SelectedItem = "Prepayment"
                End Select
                T_CUS.Text = _Tbl(0).Item("P_CUS")
                T_CUS_NAME.Text = _Tbl(0).Item("P_CUS_NAME")
                T_CLA.Text = _Tbl(0).Item("P_CLA")
                T_CLA_NAME.Text = _Tbl(0).Item("P_CLA_NAME")
                T_CUR.Text = _Tbl(0).Item("P_CUR")
                T_METH.Text = _Tbl(0).Item("P_PMT_TYPE")
                ' The default account and the currency are set before Load_Press fills the grid
                ' for this vendor. That way the grid rows exist before the search for the source
                ' document below.
                MyDefaultAccount()
                MyCurrency(2)
                Load_Press(T_CUS.Text.Trim, "***NEW***")
                ' Picks the grid row for the source document, matched by id in column 0.
                Dim dgvr As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(x) Not x.IsNewRow AndAlso NullOK(x.Cells(0).Value) = P1).FirstOrDefault
                If Not IsNothing(dgvr) Then

                    '### add invoice
                    DGV.CurrentCell = dgvr.Cells(10)
                    ' Ticking column 10 selects the source document's credit. Calculate_Master
                    ' then runs whether or not a row was found, so the totals always match the
                    ' grid.
                    dgvr.Cells(10).Value = True
                End If
                Calculate_Master()
            End If
        Catch ex As Exception
            ' Unlike the pagination handler, this message leaves out the exception text.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.General)
        End Try
    End Sub

    ''' <summary>
    ''' The checks run in order and the first one that fails stops the save. The payment method is
    ''' checked only when one is entered, and the class only when SysClass accepts it.
    ''' </summary>
    Function Permission_Save() As Boolean
        If InvalidComboBox(C_TYPE, "Type") Then Return True
        If InvalidTextBoxDatabase(T_CUS, New String() {"Vendor"}, "dorvolio_mt_ven", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        If InvalidTextBoxDatabase(T_ACC, New String() {"Account"}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        If T_METH.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_METH, New String() {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, New String() {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        ' The account id is passed wrapped in single quotes.
        If MyDisallowMultiCurrency(Enum_People.Vendor, T_CUR.Text.Trim, "'" & T_ACC.Text.Trim & "'") Then Return True

        ' EndEdit commits a cell still being edited, so the line checks below read the typed
        ' values.
        DGV.EndEdit()
        DGV.Select()
        If InvalidLineNumber(DGV) Then Return True

        ' Each credit refunded or applied (9, 8) must be an open credit of this vendor and type
        ' (DORVOLIO_PRO_LOAD_RF_PRESS), with nothing less than 0 left of it (6).
        Dim _tbl As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_RF_PRESS", "P1", T_CUS.Text.Trim, "P2", T_ID.Text.Trim, "P3", C_TYPE.Text.Trim, "P4", P_DEC_AMT_FOR, "P5", 0).Tables(0)
        ' Making column 0 the primary key lets Rows.Find look up each grid row's id in the open
        ' credits.
        _tbl.PrimaryKey = New DataColumn() {_tbl.Columns(0)}
        ' Rows where both 9 and 8 are 0 are skipped. For example, a row refunding 50 whose id is
        ' not found, or whose column 6 is below 0, is reported, and its refund cell is focused.
        Dim _dgvc As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow)() _
                                 .Where(Function(x) Not x.IsNewRow AndAlso ToDouble(x.Cells(9).Value) + ToDouble(x.Cells(8).Value) <> 0 AndAlso
                                        (_tbl.Rows.Find(NullOK(x.Cells(0).Value)) Is Nothing OrElse ToDouble(x.Cells(6).Value, P_DEC_AMT_FOR) < 0)).Select(Function(x) x.Cells(9)).FirstOrDefault
        If Not IsNothing(_dgvc) Then
            MsgBox("'" & NullOK(_dgvc.OwningRow.Cells(0).Value) & "' is not an open credit of this vendor, or more than its balance is refunded. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = _dgvc
            Return True
        End If
        'validate total payment
        If DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow AndAlso Not IsNothing(x.Cells(3).Value)).Sum(Function(y) Val(y.Cells(9).Value)) = 0 Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Nopayment)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Column 9 is the refund now, 5 what is open of the credit and 8 the part applied to accounts.
    ''' Ticking column 10 refunds the rest and unticking sets it to 0. Column 6 then keeps what stays
    ''' open, e.g. 500 - 200 - 100 = 200.
    ''' </summary>
    Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim _row As DataGridViewRow = DGV.Rows(RowInd)
        Dim _pay, _prepay As Double
        If Not _row.IsNewRow Then
            _pay = ToDouble(_row.Cells(5).Value, P_DEC_AMT_FOR)
            _prepay = ToDouble(_row.Cells(8).Value, P_DEC_AMT_FOR)
            ' Column 9 is recalculated only when the tick column changed. Edits to other columns
            ' keep the refund already typed.
            If ColInd = 10 Then
                If _row.Cells(10).Value = True Then
                    _row.Cells(9).Value = ToDouble(_pay - _prepay, P_DEC_AMT_FOR)
                Else
                    _row.Cells(9).Value = 0.0
                End If
            End If
            ' Column 6 is recalculated for any column change, e.g. 500 - 100 - 400 = 0 when the
            ' tick refunds everything.
            _row.Cells(6).Value = ToDouble(_pay - _prepay - ToDouble(_row.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        End If
        Calculate_Master()
    End Sub

    ''' <summary>
    ''' The totals are summed over all non-new rows, so they reflect the whole grid and not only the
    ''' changed row.
    ''' </summary>
    Sub Calculate_Master()
        Dim _appby, _pmtamt As Double
        ' The refund (9) and what is applied to accounts (8) of every line.
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).ToList.ForEach(Sub(x)
                                                                                              _appby += ToDouble(x.Cells(8).Value, P_DEC_AMT_FOR)
                                                                                              _pmtamt += ToDouble(x.Cells(9).Value, P_DEC_AMT_FOR)
                                                                                          End Sub)
        ' Total is the refund plus what is applied, e.g. 300 + 200 = 500. The functional total
        ' multiplies that by the unrounded rate in T_RATE1.
        Dim _for As Double = ToDouble(_pmtamt + _appby, P_DEC_AMT_FOR)
        T_AMT.T_1.Text = ToDoubleFormat(_pmtamt, P_DEC_AMT_FOR)
        T_APP.T_1.Text = ToDoubleFormat(_appby, P_DEC_AMT_FOR)
        T_TOTAL.T_1.Text = ToDoubleFormat(_for, P_DEC_AMT_FOR)
        ' The functional total is rounded to P_DEC_AMT_FUN decimals, while the others use
        ' P_DEC_AMT_FOR.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(_for * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
    End Sub

    ''' <summary>
    ''' Balance is an array, so the reduced Balance(0) written back here is also what the caller
    ''' sees afterwards (what no credit could take).
    ''' </summary>
    Sub Calculate_AutoPay(ByVal Balance As Double())

        ' The new row is also included here. Columns 0, 7 and 9 stay editable.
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
        ' Share lines up by index with Rows, which leaves out the new row. So Share(I) belongs to
        ' Rows(I).
        Dim Share As Double() = Lib2.AUTOPAY.Spread(Balance, Rows.Select(Function(x) ToDouble(x.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(x.Cells(8).Value, P_DEC_AMT_FOR)).ToList,
                                                    Rows.Select(Function(x) CDate(x.Cells(2).Value)).ToList, P_DEC_AMT_FOR)
        For I As Integer = 0 To Rows.Count - 1
            ' A row is ticked only when it received more than 0.
            Rows(I).Cells(10).Value = Share(I) > 0
            ' Changed is reset before each refund is written.
            Changed = False
            Rows(I).Cells(9).Value = Share(I)
        Next

    End Sub

End Class
