' Validates a purchase order form before saving. Permission_Save returns True to stop the save and
' False to allow it. It checks the header fields against active master tables first. It then
' commits the grid and checks each row, using the rules for the chosen transaction type. On the
' first failure it usually shows an error message and moves the grid's current cell to the failing
' cell, but the open-order and saved-quantity checks only move focus. QuotedList builds the
' quoted, escaped value lists passed to the stored procedure and the currency check.
Imports CustomClass.CustomModule
Imports System.Data.OleDb
Imports MySql.Data

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A caller should go ahead only on False. Checks stop at the first failure, so each later
    ''' check runs only after the earlier ones passed. A Type other than the two listed cases gets
    ''' only the header and line-number checks.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String) As Boolean
        'PO

        If InvalidComboBox(C_TYPE, {"Transaction Type"}) Then Return True
        ' The vendor must exist in the vendor table and not be marked inactive.
        If InvalidTextBoxDatabase(T_VEN, {"Vendor"}, "dorvolio_mt_ven", "var_id", {"var_id", "=", T_VEN.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        ' A second lookup on the same vendor row requires its currency to equal T_CUR. An active
        ' vendor whose currency differs from the form is rejected, and the error is raised on the
        ' vendor box.
        If InvalidTextBoxDatabase(T_VEN, {"Currency"}, "dorvolio_mt_ven", "var_id", {"var_id", "=", T_VEN.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then Return True
        ' An empty payment term is allowed; only a filled-in term is looked up.
        If T_TERM.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_TERM, {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        ' The header class is looked up only when SysClass accepts its text. The grid's class
        ' column below uses the same gate.
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        If InvalidLineNumber(DGV) Then Return True
        ' Commits any cell still being edited, so the values read below include the user's last
        ' entry. Select gives the grid focus, so setting CurrentCell on a failure shows the
        ' failing cell.
        DGV.EndEdit()
        DGV.Select()

        ' The column layout read below depends on Type: inventory rows hold item, location, class
        ' and unit in cells 0, 3, 4 and 5, while GL rows hold account and class in cells 0 and 3.
        Select Case Type
            Case "Purchase Inventory"
                Dim MyDT As DataTable
                Dim D_Result As DataGridViewCell

                ' Each lookup loads the active ids and makes the first column the primary key, so
                ' Rows.Contains can test a grid value by key. The grid's empty new-entry row is
                ' left out of every scan.
                MyDT = GetTable("dorvolio_mt_ite", "var_id", , {"tin_inactive", "=", 0})
                MyDT.PrimaryKey = {MyDT.Columns(0)}
                D_Result = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                            Where Not My_Line.IsNewRow And Not MyDT.Rows.Contains(NullOK(My_Line.Cells(0).Value))
                            Select My_Line.Cells(0)).FirstOrDefault
                If Not IsNothing(D_Result) Then
                    Loading_Message(MSG_TYPE.W_Error, MSG_KEY.M_Invalid, {"Item"})
                    ' Selecting the cell after the message lets the user correct it directly.
                    DGV.CurrentCell = D_Result
                    Return True
                End If

                ' Location is read from cell 3, using the same pattern as the item check.
                MyDT = GetTable("dorvolio_mt_loc", "var_id", , {"tin_inactive", "=", 0})
                MyDT.PrimaryKey = {MyDT.Columns(0)}
                D_Result = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                            Where Not My_Line.IsNewRow And Not MyDT.Rows.Contains(NullOK(My_Line.Cells(3).Value))
                            Select My_Line.Cells(3)).FirstOrDefault
                If Not IsNothing(D_Result) Then
                    Loading_Message(MSG_TYPE.W_Error, MSG_KEY.M_Invalid, {"Location"})
                    DGV.CurrentCell = D_Result
                    Return True
                End If

                MyDT = GetTable("dorvolio_mt_cla", "var_id", , {"tin_inactive", "=", 0})
                MyDT.PrimaryKey = {MyDT.Columns(0)}
                D_Result = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                            Where Not My_Line.IsNewRow AndAlso SysClass(NullOK(My_Line.Cells(4).Value)) AndAlso Not MyDT.Rows.Contains(NullOK(My_Line.Cells(4).Value))
                            Select My_Line.Cells(4)).FirstOrDefault
                ' Only rows that SysClass returns True for are selected, so only those rows'
                ' classes block the save when not found among active classes.
                If Not IsNothing(D_Result) Then
                    Loading_Message(MSG_TYPE.W_Error, MSG_KEY.M_Invalid, {"Class"})
                    DGV.CurrentCell = D_Result
                    Return True
                End If

                ' Units are checked as item and unit pairs (cells 0 and 5), so a unit valid for
                ' one item is rejected on another. This table is read without an inactive filter.
                MyDT = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
                MyDT.PrimaryKey = {MyDT.Columns(0), MyDT.Columns(1)}
                D_Result = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                            Where Not My_Line.IsNewRow And Not MyDT.Rows.Contains({My_Line.Cells(0).Value, My_Line.Cells(5).Value})
                            Select My_Line.Cells(5)).FirstOrDefault
                If Not IsNothing(D_Result) Then
                    Loading_Message(MSG_TYPE.W_Error, MSG_KEY.M_Invalid, {"Unit of Measure"})
                    DGV.CurrentCell = D_Result
                    Return True
                End If

                Dim O_List As List(Of DataGridViewRow)
                ' Only rows copied from a request (a source in Num) take part in the order check, and
                ' it is skipped when none are.
                O_List = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                          Where Not My_Line.IsNewRow AndAlso Not String.IsNullOrEmpty(NullOK(My_Line.Cells("Num").Value))
                          ).ToList
                If O_List.Count > 0 Then
                    ' The order and line checks run only when dorvolio_sys_config has a row with var_id
                    ' RECEIVE and var_name FALSE.
                    MyDT = GetTable("dorvolio_sys_config T1", "T1.var_id", , {"T1.var_id", "=", "RECEIVE", "AND", "T1.var_name", "=", "FALSE"})
                    If MyDT.Rows.Count > 0 Then
                        ' Distinct sources are quoted and escaped. For example, A1, A1 and
                        ' B2 become 'A1','B2'. The PO id and currency are passed along with them.
                        MyDT = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AP-PR-PI", "P2", QuotedList((From My_Data In O_List Select My_Data.Cells("Num").Value).Distinct.Select(Function(v) Convert.ToString(v))), "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim).Tables(0)
                        ' The lookup arrays below must list their cells in this column order:
                        ' source, line, item, location and unit.
                        MyDT.PrimaryKey = {MyDT.Columns("var_id"), MyDT.Columns("int_poline"), MyDT.Columns("var_itemid"), MyDT.Columns("var_locid"), MyDT.Columns("var_uomid")}

                        ' These are the rows whose five-part key matches an open request line.
                        ' Line is converted with ToInt to match int_poline. Only these rows are
                        ' compared with P_QTY below, so Rows.Find there always finds a row.
                        Dim Q_List = (From My_Line In O_List
                                     Where MyDT.Rows.Contains({My_Line.Cells("Num").Value, ToInt(My_Line.Cells("Line").Value), My_Line.Cells(0).Value, NullOK(My_Line.Cells(3).Value), NullOK(My_Line.Cells(5).Value)})).ToList
                        ' No message is shown here. Focus moves to the Line cell of the first row
                        ' whose request line is no longer open.
                        D_Result = (From My_Line In O_List
                                    Where Not MyDT.Rows.Contains({My_Line.Cells("Num").Value, ToInt(My_Line.Cells("Line").Value), My_Line.Cells(0).Value, NullOK(My_Line.Cells(3).Value), NullOK(My_Line.Cells(5).Value)})
                                    Select My_Line.Cells("Line")).FirstOrDefault
                        ' Reaching this point means the row's source line, item, location or unit
                        ' no longer matches any line returned by the procedure.
                        If Not IsNothing(D_Result) Then
                            DGV.CurrentCell = D_Result
                            Return True
                        End If
                        ' Then to the Qty of the first row that orders more than is open.
                        D_Result = (From My_Line In Q_List
                                    Where ToDouble(My_Line.Cells(6).Value) > ToDouble(MyDT.Rows.Find({My_Line.Cells("Num").Value, ToInt(My_Line.Cells("Line").Value), My_Line.Cells(0).Value, NullOK(My_Line.Cells(3).Value), NullOK(My_Line.Cells(5).Value)})("P_QTY"))
                                    Select My_Line.Cells(6)).FirstOrDefault
                        If Not IsNothing(D_Result) Then
                            DGV.CurrentCell = D_Result
                            Return True
                        End If
                    End If
                End If
                ' The RECEIVE setting is read again because MyDT now holds the procedure result.
                ' Unlike the check above, this one covers every row, not just those with a source.
                MyDT = GetTable("dorvolio_sys_config T1", "T1.var_id", , {"T1.var_id", "=", "RECEIVE", "AND", "T1.var_name", "=", "FALSE"})
                If MyDT.Rows.Count > 0 Then
                    ' Loads the saved detail lines of this PO with what invoices received of them. A
                    ' saved line (by line, item, location and unit) may not drop below that.
                    MyDT = GetTable("dorvolio_ap_po_det T1", "T1.int_poline, T1.var_itemid, T1.var_locid, T1.var_uomid, T1.dou_orderqty, T1.dou_orderfoc", "T1.int_line", {"var_id", "=", T_ID.Text.Trim})
                    ' The key is line, item, location and unit, in the selected column order. A
                    ' grid row whose item, location or unit was changed no longer matches its
                    ' saved line, so this check skips it.
                    MyDT.PrimaryKey = {MyDT.Columns(0), MyDT.Columns(1), MyDT.Columns(2), MyDT.Columns(3)}
                    Dim M_List As List(Of DataGridViewRow)
                    M_List = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                              Where Not My_Line.IsNewRow).ToList
                    ' The quantity in cell 6 may not drop below the saved dou_orderqty. For
                    ' example, with 10 saved, entering 8 stops the save, while entering 10 or 12
                    ' passes.
                    D_Result = (From My_Line In M_List
                                Where MyDT.Rows.Contains({ToInt(My_Line.Cells("Line").Value), NullOK(My_Line.Cells(0).Value), NullOK(My_Line.Cells(3).Value), NullOK(My_Line.Cells(5).Value)}) AndAlso ToDouble(My_Line.Cells(6).Value) < ToDouble(MyDT.Rows.Find({ToInt(My_Line.Cells("Line").Value), NullOK(My_Line.Cells(0).Value), NullOK(My_Line.Cells(3).Value), NullOK(My_Line.Cells(5).Value)})("dou_orderqty"))
                                Select My_Line.Cells(6)).FirstOrDefault
                    If Not IsNothing(D_Result) Then
                        DGV.CurrentCell = D_Result
                        Return True
                    End If
                    ' The same rule applies to cell 12 against dou_orderfoc. For example, with 2
                    ' saved, entering 1 stops the save.
                    D_Result = (From My_Line In M_List
                                Where MyDT.Rows.Contains({ToInt(My_Line.Cells("Line").Value), NullOK(My_Line.Cells(0).Value), NullOK(My_Line.Cells(3).Value), NullOK(My_Line.Cells(5).Value)}) AndAlso ToDouble(My_Line.Cells(12).Value) < ToDouble(MyDT.Rows.Find({ToInt(My_Line.Cells("Line").Value), NullOK(My_Line.Cells(0).Value), NullOK(My_Line.Cells(3).Value), NullOK(My_Line.Cells(5).Value)})("dou_orderfoc"))
                                Select My_Line.Cells(12)).FirstOrDefault
                    If Not IsNothing(D_Result) Then
                        DGV.CurrentCell = D_Result
                        Return True
                    End If
                End If
            Case "Apply to GL Account"
                Dim MyDT As DataTable
                Dim D_Result As DataGridViewCell

                ' GL rows carry the account in cell 0, so active accounts are checked there first.
                MyDT = GetTable("dorvolio_mt_acc", "var_id", , {"tin_inactive", "=", 0})
                MyDT.PrimaryKey = {MyDT.Columns(0)}
                D_Result = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                            Where Not My_Line.IsNewRow And Not MyDT.Rows.Contains(NullOK(My_Line.Cells(0).Value))
                            Select My_Line.Cells(0)).FirstOrDefault
                If Not IsNothing(D_Result) Then
                    Loading_Message(MSG_TYPE.W_Error, MSG_KEY.M_Invalid, {"Account"})
                    DGV.CurrentCell = D_Result
                    Return True
                End If
                MyDT = GetTable("dorvolio_mt_cla", "var_id", , {"tin_inactive", "=", 0})
                MyDT.PrimaryKey = {MyDT.Columns(0)}
                ' As with inventory rows, a class is checked only when SysClass accepts it; the
                ' class here is read from cell 3.
                D_Result = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                            Where Not My_Line.IsNewRow AndAlso SysClass(NullOK(My_Line.Cells(3).Value)) AndAlso Not MyDT.Rows.Contains(NullOK(My_Line.Cells(3).Value))
                            Select My_Line.Cells(3)).FirstOrDefault
                If Not IsNothing(D_Result) Then
                    Loading_Message(MSG_TYPE.W_Error, MSG_KEY.M_Invalid, {"Class"})
                    DGV.CurrentCell = D_Result
                    Return True
                End If

                ' Collects the filled-in account ids as strings for the currency check.
                Dim My_List As List(Of String)
                My_List = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                           Where Not My_Line.IsNewRow AndAlso Not String.IsNullOrEmpty(My_Line.Cells(0).Value)).Select(Function(s) s.Cells(0).Value.ToString).ToList
                ' A True result from MyDisallowMultiCurrency stops the save. It receives every
                ' filled-in account at once as a quoted list, and it runs before the empty-account
                ' check below.
                If MyDisallowMultiCurrency(Enum_People.All, T_CUR.Text.Trim, QuotedList(My_List)) Then Return True
                ' Any row still lacking an account is refused with a required-entry message, and
                ' focus moves to that cell.
                D_Result = (From My_Line In DGV.Rows.Cast(Of DataGridViewRow)()
                            Where Not My_Line.IsNewRow AndAlso String.IsNullOrEmpty(My_Line.Cells(0).Value)
                            Select My_Line.Cells(0)).FirstOrDefault
                If Not IsNothing(D_Result) Then
                    Loading_Message(MSG_TYPE.W_Error, MSG_KEY.M_New_Required, {})
                    DGV.CurrentCell = D_Result
                    Return True
                End If
        End Select
        ' Every check that applies to this Type has passed, so the save may go ahead.
        Return False
    End Function

    ''' <summary>
    ''' Each value is escaped with MySqlHelper.EscapeString, Nothing is treated as empty, and the
    ''' results are joined by ','. For example, A1 and B2 give 'A1','B2', and an empty sequence
    ''' gives ''.
    ''' </summary>
    Private Shared Function QuotedList(ByVal Values As IEnumerable(Of String)) As String
        Return "'" & String.Join("','", Values.Select(Function(v) MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(v, "")))) & "'"
    End Function
End Class
