' Checks a sales order form before it is saved and returns True when the save must be stopped,
' False when every check passes. Header fields are checked first, in a fixed order, mostly against
' master tables, and the first failure ends the method. Pending grid edits are committed only
' after the header passes. The grid rows are then checked according to the transaction type passed
' in, and the first bad cell is made current so the user lands on it. Each grid check loads its
' reference table fresh on every call and matches rows with DataTable filter strings built from
' cell values.
Imports CustomClass.CustomModule
Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' True means block the save and False means allow it. Type selects the detail checks. A value
    ''' other than the two handled cases runs only the header checks and returns False once they
    ''' pass.
    ''' </summary>
    Public Function Permission_Save(Type As String) As Boolean
        '-----------------------------------------------------------------------------------------------------------------------------------------------------------------
        '--> Check Invalid in Textbox (General Checking Ablove DGV)
        '-----------------------------------------------------------------------------------------------------------------------------------------------------------------

        If InvalidComboBox(C_TYPE, "Transaction Type") = True Then
            Return True
        ElseIf InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then
            Return True
        ElseIf InvalidTextBoxDatabase(T_CUS, {"Currency"}, "dorvolio_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim) = True Then
            Return True
        ElseIf InvalidTextBoxDatabase(T_PRI_COD, {"Price Code"}, "dorvolio_mt_pri_cod", "var_id", "var_id", "=", T_PRI_COD.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then
            Return True
        ElseIf InvalidTextBoxDatabase(T_EMP, {"Employee"}, "dorvolio_mt_emp", "var_id", "var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0, "AND", "tin_rep", "=", 1) = True Then
            Return True
        ElseIf MyCheckEmployee(T_EMP.Text.Trim) = True Then
            T_EMP.Focus()
            Return True
        ElseIf T_TERM.Text.Trim <> "" AndAlso InvalidTextBoxDatabase(T_TERM, {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", "var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then
            Return True
        ElseIf SysClass(T_CLA.Text.Trim) = True AndAlso InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then
            Return True
        ElseIf T_SA.Text.Trim <> "" AndAlso InvalidTextBoxDatabase(T_SA, {"Ship to Address"}, "dorvolio_mt_ship_addr", "var_id", "var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS", "AND", "var_id", "=", TXT_HIDE(3).Text.Trim, "AND", "var_name", "=", T_SA.Text.Trim) = True Then
            Return True
        ElseIf InvalidLineNumber(DGV) = True Then
            Return True
        Else
            ' EndEdit commits the cell being edited, so the checks below read its final value
            ' rather than the value from before editing.
            DGV.EndEdit()
            DGV.Select()
            '-----------------------------------------------------------------------------------------------------------------------------------------------------------------
            '--> Check Detail
            '-----------------------------------------------------------------------------------------------------------------------------------------------------------------
            Select Case Type
                Case Is = "General Item Sale"

                    Dim DO_ITE As New DataTable, DO_LOC As New DataTable, DO_CLA As New DataTable, DO_UOM As New DataTable, CheckLoad As DataTable
                    '-----------------------------------------------------------------------------
                    '---> Check Item
                    '-----------------------------------------------------------------------------
                    DO_ITE = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"tin_inactive", "=", 0, "AND", "tin_no_sal", "=", 0})
                    DO_ITE.PrimaryKey = {DO_ITE.Columns(0)}
                    ' Items are not looked up in DO_ITE here. A row fails when its Item Id cell
                    ' carries Tag "N", and grid order decides which row is reported first.
                    Dim DC_ITE = (From r As DataGridViewRow In DGV.Rows Where r.Cells("Item Id").Tag = "N" Select r.Cells("Item Id")).FirstOrDefault
                    If Not IsNothing(DC_ITE) Then
                        Loading_Message(MSG_TYPE.ERR, MSG_KEY.invalid, "Item") : DGV.CurrentCell = DC_ITE : Return True
                    End If
                    '-----------------------------------------------------------------------------
                    '---> Check Location
                    '-----------------------------------------------------------------------------
                    DO_LOC = GetTable("dorvolio_mt_loc", "var_id", Nothing, {"tin_inactive", "=", 0})
                    DO_LOC.PrimaryKey = {DO_LOC.Columns(0)}
                    ' Each non-new row's Location Id must match an active location. The new
                    ' placeholder row is excluded because its cells are empty.
                    Dim DC_LOC = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DO_LOC.Select("var_id = '" & r.Cells("Location Id").Value & "'").Count = 0 Select r.Cells("Location Id")).FirstOrDefault()
                    If Not IsNothing(DC_LOC) Then
                        Loading_Message(MSG_TYPE.ERR, MSG_KEY.invalid, "Location") : DGV.CurrentCell = DC_LOC : Return True
                    End If
                    '-----------------------------------------------------------------------------
                    '---> Check Class
                    '-----------------------------------------------------------------------------
                    DO_CLA = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0})
                    DO_CLA.PrimaryKey = {DO_CLA.Columns(0)}
                    Dim DC_CLA = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DO_CLA.Select("var_id = '" & r.Cells("Class Id").Value & "'").Count = 0 Select r.Cells("Class Id")).FirstOrDefault()
                    If Not IsNothing(DC_CLA) Then
                        ' A class missing from the active list is reported only when SysClass
                        ' answers True for that cell's value; otherwise the row passes this check.
                        If SysClass(NullOK(DC_CLA.Value)) = True Then
                            Loading_Message(MSG_TYPE.ERR, MSG_KEY.invalid, "Class") : DGV.CurrentCell = DC_CLA : Return True
                        End If
                    End If
                    '-----------------------------------------------------------------------------
                    '---> Check Unit of Measure
                    '-----------------------------------------------------------------------------
                    DO_UOM = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
                    DO_UOM.PrimaryKey = {DO_UOM.Columns(0), DO_UOM.Columns(1)}
                    ' Item and unit are matched as a pair. For example, a row with Item Id A and
                    ' Uom Id PCS needs a row A/PCS in the item unit table; PCS existing for
                    ' another item is not enough.
                    Dim DC_UOM = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DO_UOM.Select("var_id = '" & r.Cells("Item Id").Value & "' AND var_uomid = '" & r.Cells("Uom Id").Value & "'").Count = 0 Select r.Cells("Uom Id")).FirstOrDefault()
                    If Not IsNothing(DC_UOM) Then
                        Loading_Message(MSG_TYPE.ERR, MSG_KEY.invalid, "Unit of Measure") : DGV.CurrentCell = DC_UOM : Return True
                    End If
                    '-----------------------------------------------------------------------------
                    '---> Check Picked on GR
                    '-----------------------------------------------------------------------------
                    Dim LIST_DGV As List(Of DataGridViewRow) = (From r As DataGridViewRow In DGV.Rows Where CDbl(r.Cells("Qty").Value) > CDbl(r.Cells("Order Qty").Value)).ToList
                    If LIST_DGV.Count > 0 Then
                        ' The pick checks run only when the config table holds a row with var_id
                        ' ISSUE and var_name FALSE.
                        CheckLoad = GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, {"T1.var_id", "=", "ISSUE", "AND", "T1.var_name", "=", "FALSE"})
                        If CheckLoad.Rows.Count > 0 Then
                            ' P2 receives the distinct Num values as a quoted list; rows numbered
                            ' A1, A1 and A2 give 'A1','A2'. Only the second table of the result is
                            ' used.
                            Dim MetRMA_PICK As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-SO",
                                                                    "P2", "'" & String.Join("','", LIST_DGV.Select(Function(r) r.Cells("Num").Value).Distinct.ToList()) & "'",
                                                                    "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim).Tables(1)
                            MetRMA_PICK.PrimaryKey = {MetRMA_PICK.Columns("var_id"), MetRMA_PICK.Columns("int_poline"), MetRMA_PICK.Columns("var_itemid"), MetRMA_PICK.Columns("var_locid"), MetRMA_PICK.Columns("var_uomid")}

                            ' Keeps the over-quantity rows that have no match in the procedure
                            ' result on number, line, item, location and unit.
                            Dim LOAD_DGV As List(Of DataGridViewRow) = (From r As DataGridViewRow In LIST_DGV Where MetRMA_PICK.Select("var_id = '" & r.Cells("Num").Value & "' AND int_poline = '" & r.Cells("Line").Value & "' AND var_itemid = '" & r.Cells("Item Id").Value & "' AND var_locid = '" & r.Cells("Location Id").Value & "' AND var_uomid = '" & r.Cells("Uom Id").Value & "'").Count = 0).ToList
                            ' For those rows, Qty plus FOC is compared with Order Qty plus Order
                            ' FOC. For example, Qty 8 plus FOC 3 is 11, which is above Order Qty
                            ' 10 plus Order FOC 0, so the Qty cell is made current and the save is
                            ' blocked without a message.
                            Dim CheckRMA_QTY = (From r As DataGridViewRow In LOAD_DGV Where (CDbl(r.Cells("Qty").Value) + CDbl(r.Cells("FOC").Value)) > CDbl(r.Cells("Order Qty").Value) + CDbl(r.Cells("Order FOC").Value) Select r.Cells("Qty")).FirstOrDefault
                            If Not IsNothing(CheckRMA_QTY) Then DGV.CurrentCell = CheckRMA_QTY : Return True
                            Dim CheckRMA_FOC = (From r As DataGridViewRow In LOAD_DGV Where (CDbl(r.Cells("Qty").Value) + CDbl(r.Cells("FOC").Value)) > CDbl(r.Cells("Order Qty").Value) + CDbl(r.Cells("Order FOC").Value) Select r.Cells("FOC")).FirstOrDefault
                            If Not IsNothing(CheckRMA_FOC) Then DGV.CurrentCell = CheckRMA_FOC : Return True
                        End If
                    End If
                    '-----------------------------------------------------------------------------
                    '---> Check Picked on AR-IN
                    '-----------------------------------------------------------------------------
                    CheckLoad = GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, {"T1.var_id", "=", "ISSUE", "AND", "T1.var_name", "=", "FALSE"})
                    If CheckLoad.Rows.Count > 0 Then
                        ' Loads this order's saved detail lines, ordered by int_line, to compare
                        ' against rows entered in the grid.
                        Dim MetRMA = GetTable("dorvolio_ar_so_det T1", "T1.int_poline, T1.var_itemid, T1.var_locid, T1.var_uomid, T1.dou_orderqty, T1.dou_orderfoc", "T1.int_line", {"var_id", "=", T_ID.Text.Trim})
                        MetRMA.PrimaryKey = {MetRMA.Columns(0), MetRMA.Columns(1), MetRMA.Columns(2), MetRMA.Columns(3)}
                        ' LIST_DGV is reused here for a different set: rows whose Line cell is
                        ' Nothing.
                        LIST_DGV = (From r As DataGridViewRow In DGV.Rows Where r.Cells("Line").Value Is Nothing).ToList
                        ' A row with a positive Qty passes only if a saved line matches its item,
                        ' location and unit with dou_orderqty at least that Qty. For example, Qty
                        ' 5 needs a saved line with an order quantity of 5 or more.
                        Dim GetNotFoundFromRMA_QTY = (From r In LIST_DGV Where r.Cells("Qty").Value > 0 AndAlso MetRMA.Select("int_poline = '" & r.Cells("Line").Value & "' AND var_itemid = '" & r.Cells("Item Id").Value & "' AND var_locid = '" & r.Cells("Location Id").Value & "' AND var_uomid = '" & r.Cells("Uom Id").Value & "' AND dou_orderqty >= " & CDbl(r.Cells("Qty").Value) & "").Count = 0 Select r.Cells("Qty")).FirstOrDefault
                        If Not IsNothing(GetNotFoundFromRMA_QTY) Then DGV.CurrentCell = GetNotFoundFromRMA_QTY : Return True
                        ' The same rule is applied to FOC against dou_orderfoc, and only positive
                        ' FOC values are checked.
                        Dim GetNotFoundFromRMA_FOC = (From r In LIST_DGV Where r.Cells("FOC").Value > 0 AndAlso MetRMA.Select("int_poline = '" & r.Cells("Line").Value & "' AND var_itemid = '" & r.Cells("Item Id").Value & "' AND var_locid = '" & r.Cells("Location Id").Value & "' AND var_uomid = '" & r.Cells("Uom Id").Value & "' AND dou_orderfoc >= " & CDbl(r.Cells("FOC").Value) & "").Count = 0 Select r.Cells("FOC")).FirstOrDefault
                        If Not IsNothing(GetNotFoundFromRMA_FOC) Then DGV.CurrentCell = GetNotFoundFromRMA_FOC : Return True
                    End If

                Case Is = "Apply to GL Account"
                    Dim DO_ACC As New DataTable, DO_CLA As New DataTable
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                    '---> Check GL Account
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                    DO_ACC = GetTable("dorvolio_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0})
                    DO_ACC.PrimaryKey = {DO_ACC.Columns(0)}
                    ' In GL mode every non-new row's Account Id must match an active account; the
                    ' first row that fails is reported.
                    Dim CELL = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DO_ACC.Select("var_id = '" & r.Cells("Account Id").Value & "'").Count = 0 Select r.Cells("Account Id")).FirstOrDefault()
                    If Not IsNothing(CELL) Then
                        Loading_Message(MSG_TYPE.ERR, MSG_KEY.invalid, "Account") : DGV.CurrentCell = CELL : Return True
                    End If
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                    '---> Check Class
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                    DO_CLA = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0})
                    DO_CLA.PrimaryKey = {DO_CLA.Columns(0)}
                    ' Unlike the item sale branch, a class missing from the active list always
                    ' blocks the save here, with no SysClass condition.
                    CELL = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DO_CLA.Select("var_id = '" & r.Cells("Class Id").Value & "'").Count = 0 Select r.Cells("Class Id")).FirstOrDefault()
                    If Not IsNothing(CELL) Then
                        Loading_Message(MSG_TYPE.ERR, MSG_KEY.invalid, "Class") : DGV.CurrentCell = CELL : Return True
                    End If
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                    '---> Check Cell Null
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                    CELL = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso NullOK(r.Cells("Description").Value) = "" Select r.Cells("Description")).FirstOrDefault()
                    If Not IsNothing(CELL) Then
                        Loading_Message(MSG_TYPE.ERR, MSG_KEY.insert) : DGV.CurrentCell = CELL : Return True
                    End If

            End Select
            ' Reached when every check has passed, or when Type matched neither case.
            Return False
        End If
    End Function


#Disable Warning

End Class
