' Runs the save checks for the return form and returns True to block the save, or False only when
' every check passes. It first checks the header fields against the database, then the grid lines
' when Type is "General Item Sale", and finally the applied payment. Each failed check moves the
' focus or shows a message and then returns at once, so only the first problem is reported. The
' "General Item Sale" branch needs the adapter that is built from the C_TYPE combo, because a
' REPOST or DELETEPOST action writes the grid lines through Da(1) and Ds.Tables(1) before the
' remaining line checks run.
Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Type chooses the line checks and Action chooses whether lines are written to the database.
    ''' Any True from a validator ends the method with True.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        Dim Row As DataGridViewRow
        ' Each database check passes its filter as triplets of column, operator and value joined
        ' by "AND". A True result from the helper stops the save.
        If CustomClass.CustomModule.InvalidComboBox(C_TYPE, New String() {"Transaction Type"}) Then
            Return True
        End If
        If CustomClass.CustomModule.InvalidTextBoxDatabase(T_CUS, New String() {"Customer"}, "dorvolio_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
            Return True

        ElseIf CustomClass.CustomModule.InvalidTextBoxDatabase(T_CUS, New String() {"Currency"}, "dorvolio_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then
            Return True
        End If
        If CustomClass.CustomModule.InvalidTextBoxDatabase(T_PRI_COD, New String() {"Price Code"}, "dorvolio_mt_pri_cod", "var_id", New Object() {"var_id", "=", T_PRI_COD.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
            Return True
        End If
        ' The employee must be active and also have tin_rep = 1.
        If CustomClass.CustomModule.InvalidTextBoxDatabase(T_EMP, New String() {"Employee"}, "dorvolio_mt_emp", "var_id", New Object() {"var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0, "AND", "tin_rep", "=", 1}) Then
            Return True
        End If
        If CustomClass.CustomModule.MyCheckEmployee(T_EMP.Text.Trim) Then
            T_EMP.Focus()
            Return True
        End If
        ' The payment term is optional, so an empty box skips its lookup.
        If T_TERM.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_TERM, New String() {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", New Object() {"var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
                Return True
            End If
        End If
        ' The class lookup runs only when SysClass returns True for the typed value.
        If CustomClass.CustomModule.SysClass(T_CLA.Text.Trim) Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_CLA, New String() {"Class"}, "dorvolio_mt_cla", "var_id", New Object() {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
                Return True
            End If
        End If
        If T_SA.Text.Trim <> "" Then
            ' The ship-to address must belong to this customer under type "MT-CUS", match the
            ' hidden id in TXT_HIDE(3) and match the typed name. All four conditions must hold.
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_SA, New String() {"Ship to Address"}, "dorvolio_mt_ship_addr", "var_id", New Object() {"var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS", "AND", "var_id", "=", TXT_HIDE(3).Text.Trim, "AND", "var_name", "=", T_SA.Text.Trim}) Then
                Return True
            End If
        End If
        ' Checks the grid's line count using the Greater_than_0 operator.
        If CustomClass.CustomModule.InvalidLineNumber(DGV, CustomClass.CustomModule.MyOperator.Greater_than_0) Then
            Return True
        End If
        ' EndEdit commits any cell still being edited, so the queries below read the typed value
        ' and not the old one.
        DGV.EndEdit()
        DGV.Select()

        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                ' Builds the adapters and fills Ds for the two tables keyed by id and line. The
                ' REPOST branch uses Da(1) and Ds.Tables(1), so this must run first. It depends on
                ' the combo text, not on the Type argument.
                Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_ar_ret_det", "dorvolio_sys_tem_ar_ret"}, "AR_RET_GS", New String() {"var_id = @var_id", "int_line = @int_line"}, Ds)
        End Select

        Select Case Type
            Case "General Item Sale"
                Dim Err_Row As DataGridViewCell
                ' Gathers the invoice numbers of lines that have one, so the IN filter below loads
                ' only the invoices in use.
                Dim ArrItem = (From RowList As DataGridViewRow In DGV.Rows Where DirectCast(RowList, DataGridViewRow).Cells("Num").Value <> "" Select DirectCast(RowList, DataGridViewRow).Cells("Num").Value).ToArray
                Dim Dt As DataTable = CustomClass.CustomModule.GetTable("dorvolio_ar_in T1", "T1.var_id, T1.var_cusid",
                                                                                            Nothing, New Object() {"T1.var_id", "IN", ArrItem}, Nothing, Nothing)
                ' The two-column key lets Rows.Contains test the pair (invoice, customer) in one
                ' lookup.
                Dt.PrimaryKey = New DataColumn() {Dt.Columns(0), Dt.Columns(1)}

                ' A line passes only if its invoice (Num) is recorded for the customer in T_CUS.
                ' Lines with no invoice are not checked.
                Err_Row = (From Row2 As DataGridViewRow In DGV.Rows Where Row2.Cells("Num").Value <> "" AndAlso Dt.Rows.Contains(New Object() {DirectCast(Row2, DataGridViewRow).Cells("Num").Value, T_CUS.Text.Trim}) = False Select DirectCast(Row2, DataGridViewRow).Cells("Num")).FirstOrDefault
                If Not IsNothing(Err_Row) Then
                    MsgBox("The customer you chosen is not exist invoice: '" & Err_Row.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    DGV.CurrentCell = DGV.Rows(Err_Row.RowIndex).Cells(0)
                    Return True
                End If

                Dt = CustomClass.CustomModule.GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                Dt.PrimaryKey = New DataColumn() {Dt.Columns(0)}

                ' Each line that has an item in cell 0 must name an active item. Lines with an
                ' empty item are skipped.
                Err_Row = (From Row2 As DataGridViewRow In DGV.Rows Where Row2.Cells(0).Value <> "" AndAlso Dt.Rows.Contains(DirectCast(Row2, DataGridViewRow).Cells(0).Value) = False Select DirectCast(Row2, DataGridViewRow).Cells(0)).FirstOrDefault
                If Not IsNothing(Err_Row) Then
                    CustomClass.CustomModule.Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, New String() {"Item"})
                    DGV.CurrentCell = Err_Row
                    Return True
                End If

                Dt = CustomClass.CustomModule.GetTable("dorvolio_mt_loc", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                Dt.PrimaryKey = New DataColumn() {Dt.Columns(0)}

                ' The location in cell 3 is checked for every line that has an item, and the
                ' location must be active.
                Err_Row = (From Row2 As DataGridViewRow In DGV.Rows Where Row2.Cells(0).Value <> "" AndAlso Dt.Rows.Contains(NullOK(DirectCast(Row2, DataGridViewRow).Cells(3).Value)) = False Select DirectCast(Row2, DataGridViewRow).Cells(3)).FirstOrDefault
                If Not IsNothing(Err_Row) Then
                    CustomClass.CustomModule.Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, New String() {"Location"})
                    DGV.CurrentCell = Err_Row
                    Return True
                End If

                Dt = CustomClass.CustomModule.GetTable("dorvolio_mt_cla", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                Dt.PrimaryKey = New DataColumn() {Dt.Columns(0)}

                Err_Row = (From Row2 As DataGridViewRow In DGV.Rows Where Row2.Cells(4).Value <> "" AndAlso Dt.Rows.Contains(DirectCast(Row2, DataGridViewRow).Cells(4).Value) = False Select DirectCast(Row2, DataGridViewRow).Cells(4)).FirstOrDefault
                If Not IsNothing(Err_Row) Then
                    ' A class missing from the active list blocks the save only when SysClass
                    ' returns True for that value. Only the first such row is tested.
                    If CustomClass.CustomModule.SysClass(CustomClass.CustomModule.NullOK(Err_Row.Value)) Then
                        CustomClass.CustomModule.Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, New String() {"Class"})
                        DGV.CurrentCell = Err_Row
                        Return True
                    End If
                End If

                ' The item-unit pairs are loaded with no active filter, so any pair on record
                ' passes.
                Dt = CustomClass.CustomModule.GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
                Dt.PrimaryKey = New DataColumn() {Dt.Columns(0), Dt.Columns(1)}

                ' Rows are checked only when both the item (cell 0) and the unit (cell 5) are filled.
                Err_Row = (From Row2 As DataGridViewRow In DGV.Rows Where Row2.Cells(0).Value <> "" AndAlso Row2.Cells(5).Value <> "" AndAlso Dt.Rows.Contains(New Object() {DirectCast(Row2, DataGridViewRow).Cells(0).Value.ToString.Trim, DirectCast(Row2, DataGridViewRow).Cells(5).Value.ToString.Trim}) = False Select DirectCast(Row2, DataGridViewRow).Cells(5)).FirstOrDefault
                If Not IsNothing(Err_Row) Then
                    CustomClass.CustomModule.Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, New String() {"Unit of Measure"})
                    DGV.CurrentCell = Err_Row
                    Return True
                End If

                ' For a repost or delete-post, the grid lines are written before the remaining
                ' checks. A later failure therefore still leaves these rows saved.
                If Action = "REPOST" Or Action = "DELETEPOST" Then
                    ' The table is cleared first, so only the current grid lines are written: line,
                    ' item, location, unit, quantity with FOC, and lot.
                    Ds.Tables(1).Rows.Clear()
                    ' The line number is the row index plus one. The quantity stored is quantity
                    ' plus FOC, so 5 plus 1 FOC is stored as 6, rounded to P_DEC_QTY_FUN.
                    DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(R) Not R.IsNewRow).ToList.ForEach(
                        Sub(r) Ds.Tables(1).Rows.Add(r.Index + 1, r.Cells(0).Value, r.Cells(3).Value, r.Cells(5).Value, ToDouble(r.Cells(6).Value, P_DEC_QTY_FUN) + ToDouble(r.Cells(12).Value, P_DEC_QTY_FUN), ToDouble(IIf(NullOK(r.Cells("Lot Number").Value) = "", 0, r.Cells("Lot").Value), 0)))
                    ' The command builder supplies the insert, update and delete commands that
                    ' Update needs to write the changed table.
                    Dim InCMD As MySql.Data.MySqlClient.MySqlCommandBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
                    Da(1).Update(Ds.Tables(1))
                    ' SysNegativeMsg is given the document type, id and action. A True result
                    ' blocks the save.
                    If CustomClass.CustomModule.SysNegativeMsg("AR-RET", T_ID.Text.Trim, Action) Then
                        Return True
                    End If
                End If


                ' Only lines with an item take part in the invoice checks below. If there are
                ' none, the save is blocked with a message.
                Dim List As List(Of DataGridViewRow) = (From Row2 As DataGridViewRow In DGV.Rows Where Row2.Cells(0).Value <> "").ToList
                If List.Count > 0 Then
                    ' P2 is the distinct invoices (Num), quoted and comma-joined, so "I1" and "I2"
                    ' become 'I1','I2'. Only the second result table, the invoice lines with what is
                    ' left to return, is used.
                    Dt = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_ORDER", New Object() {"P1", "AR-RET", "P2",
                                                                                        "'" & String.Join("','", (From c In List Select c.Cells("Num").Value).Distinct.ToList) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim}).Tables(1)
                    ' The key spans five columns, so lookups below must pass values in this order:
                    ' invoice, invoice line, item, location and unit.
                    Dt.PrimaryKey = New DataColumn() {Dt.Columns("var_id"), Dt.Columns("int_poline"),
                                                            Dt.Columns("var_itemid"), Dt.Columns("var_locid"),
                                                            Dt.Columns("var_uomid")}
                    ' Builds the lookup key for a grid row in the primary-key order. The line
                    ' number is converted to an integer so that it matches int_poline.
                    Dim Key = Function(Row2 As DataGridViewRow) New Object() {NullOK(Row2.Cells("Num").Value), CustomClass.CustomModule.ToInt(Row2.Cells("Line").Value),
                                                                                 NullOK(Row2.Cells(0).Value), NullOK(Row2.Cells(3).Value), NullOK(Row2.Cells(5).Value)}
                    ' Keeps the lines taken from a sale.
                    Dim FiltList As List(Of DataGridViewRow) = (From Row2 As DataGridViewRow In List Where NullOK(Row2.Cells("Num").Value) <> "").ToList

                    If FiltList.Count > 0 Then
                        ' The first line whose five-part key is not among the invoice lines blocks
                        ' the save.
                        Dim Err_Cell As DataGridViewCell = (From Row2 As DataGridViewRow In FiltList
                                                       Where Dt.Rows.Contains(Key(Row2)) = False
                                                       Select Row2.Cells(0)).FirstOrDefault
                        If Not IsNothing(Err_Cell) Then
                            MsgBox("The item with record id: '" & Err_Cell.Value & "' is not exist in sales." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                            DGV.CurrentCell = Err_Cell
                            Return True
                        End If

                        ' A quantity (cell 6) or FOC (cell 12) beyond what is left to return of the
                        ' invoice line is blocked with no message; only the focus moves to it.
                        Err_Cell = (From Row2 As DataGridViewRow In FiltList
                                    Where ToDouble(Row2.Cells(6).Value) > ToDouble(Dt.Rows.Find(Key(Row2))("dou_orderqty")) Select Row2.Cells(6)).FirstOrDefault
                        If Not IsNothing(Err_Cell) Then
                            DGV.CurrentCell = Err_Cell
                            Return True
                        End If

                        ' The same check is applied to FOC against dou_orderfoc.
                        Err_Cell = (From Row2 As DataGridViewRow In FiltList
                                    Where ToDouble(Row2.Cells(12).Value) > ToDouble(Dt.Rows.Find(Key(Row2))("dou_orderfoc")) Select Row2.Cells(12)).FirstOrDefault
                        If Not IsNothing(Err_Cell) Then
                            DGV.CurrentCell = Err_Cell
                            Return True
                        End If
                    Else
                        ' This message shows when every line with an item has an empty invoice
                        ' number.
                        MsgBox("The items in list is not exist in sales invoicing." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                        Return True
                    End If
                Else
                    MsgBox("The items in list is not exist in sales invoicing." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    Return True
                End If
        End Select

        ' Total is the payment already applied to this return, rounded to P_DEC_AMT_FOR. Remain is
        ' the document total taken from T_TOTAL.T_1.
        Dim Total As Double = CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.GetFunction("DORVOLIO_FUN_AP_PY_PAID", New Object() {"P1", "AR-RET", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR)
        Dim Remain As Double = CustomClass.CustomModule.ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' The save is blocked only when some payment exists and it exceeds the total. For example,
        ' an applied payment of 120 against 100 is blocked, and an applied payment of 0 never is.
        If Total > 0 And Total > Remain Then
            MsgBox("- Applied Payment : " & CustomClass.CustomModule.ToDoubleFormat(Total, 2) & " is bigger than" & vbNewLine & "- Original Amount : " & CustomClass.CustomModule.ToDoubleFormat(Remain, 2) & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        ElseIf MyEditVendor(0) Then
            Return True
        End If

        ' False means every check passed, so the save may go ahead.
        Return False
    End Function
End Class
