' Runs the pre-save checks for the AP_IN entry form, first on the header fields and then on the
' detail grid rows, and returns True as soon as any check fails. Each check loads a lookup table
' through GetTable or GetProcedure, keys it with PrimaryKey, and finds the first grid cell whose
' value has no match, then focuses that cell. The data adapters built from C_TYPE are shared with
' the rest of the class through Da and Ds. For Purchase Inventory, the REPOST and DELETEPOST
' actions also write the grid's quantities into a second adapter table before a stock check runs.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AP_IN

#Region "CHECKING DATA BEFORE EXECUTING QUERY"
    ''' <summary>
    ''' Returns True to block the save and False to let it go on. Type picks which grid checks run;
    ''' only Purchase Inventory uses Action.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean


        Dim MainControl(0) As String
        MainControl(0) = "Transaction Type"

        ' The checks short-circuit, so only the first failing field is reported.
        If InvalidComboBox(C_TYPE, MainControl) Then Return True
        ' The vendor is checked twice: first that it is active, then that its currency equals
        ' T_CUR.
        If InvalidTextBoxDatabase(T_VEN, {"Vendor"}, "dorvolio_mt_ven", "var_id", {"var_id", "=", T_VEN.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If InvalidTextBoxDatabase(T_VEN, {"Currency"}, "dorvolio_mt_ven", "var_id", {"var_id", "=", T_VEN.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then Return True
        ' Term, class and cash advance are checked only when filled in (or when SysClass accepts
        ' the class), so a blank value passes.
        If T_TERM.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_TERM, {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If SysClass(T_CLA.Text.Trim) Then If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If T_CAR.Text.Trim <> "" Then If InvalidTextBoxDatabase(T_CAR, {"Cash Advance Request"}, "dorvolio_cb_car", "var_id", {"var_id", "=", T_CAR.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then Return True
        If InvalidLineNumber(DGV, MyOperator.Equal) Then Return True
        ' EndEdit commits the cell being edited so that the queries below read its value, not the
        ' one it had before.
        DGV.EndEdit()
        DGV.Select()

        ' This branches on C_TYPE's text, while the next Select branches on the Type argument. If
        ' the text matches no case, Da keeps its earlier value.
        Select Case C_TYPE.Text.Trim

            Case "Purchase Inventory"
                ' For Purchase Inventory, Da(1) and Ds.Tables(1) are the second listed table,
                ' which the REPOST/DELETEPOST branch later fills and writes.
                Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_ap_in_det", "dorvolio_sys_tem_ap_in"}, "AP_IN_PI", {"var_id = @var_id", "int_line = @int_line"}, Ds)

            Case "Additional Costing"
                Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_ap_in_det"}, "AP_IN_AC", {"var_id = @var_id"}, Ds)

            Case "Apply to GL Account"
                Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_ap_in_det"}, "AP_IN_GL", {"var_id = @var_id"}, Ds)

        End Select

        Select Case Type

            Case "Purchase Inventory"

                Dim DT As DataTable

                ' Item IDs from rows that have an item, used for the IN filter. Rows with a blank
                ' item are skipped by every check keyed on cell 0.
                Dim ItemID As String() = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(0).Value) <> "" Select NullOK(row.Cells(0).Value)).ToArray

                DT = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", Nothing, {"tin_inactive", "=", 0, "AND", "var_id", "IN", ItemID}, Nothing, Nothing)
                ' Setting the key lets Rows.Find look up an ID. Find returns Nothing when no row
                ' matches, which is the failure test used throughout.
                DT.PrimaryKey = {DT.Columns(0)}

                ' Takes the first row whose item is missing or inactive. The message names the
                ' field, and the focus moves to that cell.
                Dim CCheck As DataGridViewCell = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(0).Value) <> "" AndAlso DT.Rows.Find(NullOK(row.Cells(0).Value)) Is Nothing Select row.Cells(0)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Item") : DGV.CurrentCell = CCheck : Return True

                If System_EnableLotNumber Then
                    ' Indexing Find(...)("tin_lot") directly is only reached after the item check
                    ' passed, so every filled item row has a match here. COALESCE makes a null lot
                    ' flag read as 0, which means no lot is needed.
                    CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(0).Value) <> "" AndAlso CBool(DT.Rows.Find(NullOK(row.Cells(0).Value))("tin_lot")) AndAlso NullOK(row.Cells("Lot Number").Value) = "" Select row.Cells("Lot Number")).FirstOrDefault
                    If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Lot Number") : DGV.CurrentCell = CCheck : Return True
                End If

                DT = GetTable("dorvolio_mt_loc", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0)}

                ' Location (cell 3) is checked only on rows that have an item. A blank location
                ' fails unless an active location has an empty ID.
                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(0).Value) <> "" AndAlso DT.Rows.Find(NullOK(row.Cells(3).Value)) Is Nothing Select row.Cells(3)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Location") : DGV.CurrentCell = CCheck : Return True

                DT = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0)}

                ' Class (cell 4) is validated only where SysClass accepts the value.
                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where SysClass(NullOK(row.Cells(4).Value)) AndAlso DT.Rows.Find(NullOK(row.Cells(4).Value)) Is Nothing Select row.Cells(4)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Class") : DGV.CurrentCell = CCheck : Return True

                ' Loads every item/unit pair with no filter. The two-part key makes Find match
                ' item (cell 0) and unit (cell 5) together.
                DT = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0), DT.Columns(1)}

                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(0).Value) <> "" AndAlso DT.Rows.Find({NullOK(row.Cells(0).Value), NullOK(row.Cells(5).Value)}) Is Nothing Select row.Cells(5)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Unit of Measure") : DGV.CurrentCell = CCheck : Return True

                ' Rows with a Num value are the ones tied to a source document. The order-quantity
                ' limits below apply only to them.
                Dim RowList As List(Of DataGridViewRow) = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells("Num").Value) <> "").ToList
                Dim RowCheck As List(Of DataGridViewRow)

                If RowList.Count > 0 Then

                    ' The order limits are enforced only when a config row RECEIVE/FALSE exists.
                    DT = GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, {"T1.var_id", "=", "RECEIVE", "AND", "T1.var_name", "=", "FALSE"}, Nothing, Nothing)

                    If DT.Rows.Count > 0 Then

                        ' Num values are de-duplicated and escaped into a quoted list for P2. The
                        ' six key columns must be given to Find in this same order.
                        DT = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", {"P1", "AP-IN-PR-PI", "P2", ToQuotedSqlList((From row In RowList Select row.Cells("Num").Value).Distinct.ToList), "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim}).Tables(0)
                        DT.PrimaryKey = {DT.Columns("NumType"), DT.Columns("var_id"), DT.Columns("int_poline"), DT.Columns("var_itemid"), DT.Columns("var_locid"), DT.Columns("var_uomid")}

                        ' Only rows whose six-part key matches a line returned by the procedure
                        ' are compared; unmatched rows pass. The Line cell goes in unconverted, unlike
                        ' the other key parts.
                        RowCheck = (From row In RowList Where Not IsNothing(DT.Rows.Find({NullOK(row.Cells("NumType").Value), NullOK(row.Cells("Num").Value), row.Cells("Line").Value, NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)}))).ToList

                        ' Entering 10 against an open quantity of 8 focuses the Qty cell. No message is
                        ' shown, only the focus moves. Val reads an empty or non-numeric cell as
                        ' 0.
                        CCheck = (From row In RowCheck Where Val(NullOK(row.Cells(6).Value)) > Val(NullOK(DT.Rows.Find({NullOK(row.Cells("NumType").Value), NullOK(row.Cells("Num").Value), row.Cells("Line").Value, NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)})("dou_orderqty"))) Select row.Cells(6)).FirstOrDefault
                        If Not IsNothing(CCheck) Then DGV.CurrentCell = CCheck : Return True

                        CCheck = (From row In RowCheck Where Val(NullOK(row.Cells(12).Value)) > Val(NullOK(DT.Rows.Find({NullOK(row.Cells("NumType").Value), NullOK(row.Cells("Num").Value), row.Cells("Line").Value, NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)})("dou_orderfoc"))) Select row.Cells(12)).FirstOrDefault
                        If Not IsNothing(CCheck) Then DGV.CurrentCell = CCheck : Return True

                        ' The same quantity and FOC limits are checked again against the lines the
                        ' procedure returns for AP-IN-PO-PI.
                        DT = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", {"P1", "AP-IN-PO-PI", "P2", ToQuotedSqlList((From row In RowList Select row.Cells("Num").Value).Distinct.ToList), "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim}).Tables(0)
                        DT.PrimaryKey = {DT.Columns("NumType"), DT.Columns("var_id"), DT.Columns("int_poline"), DT.Columns("var_itemid"), DT.Columns("var_locid"), DT.Columns("var_uomid")}

                        RowCheck = (From row In RowList Where Not IsNothing(DT.Rows.Find({NullOK(row.Cells("NumType").Value), NullOK(row.Cells("Num").Value), row.Cells("Line").Value, NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)}))).ToList

                        CCheck = (From row In RowCheck Where Val(NullOK(row.Cells(6).Value)) > Val(NullOK(DT.Rows.Find({NullOK(row.Cells("NumType").Value), NullOK(row.Cells("Num").Value), row.Cells("Line").Value, NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)})("dou_orderqty"))) Select row.Cells(6)).FirstOrDefault
                        If Not IsNothing(CCheck) Then DGV.CurrentCell = CCheck : Return True

                        CCheck = (From row In RowCheck Where Val(NullOK(row.Cells(12).Value)) > Val(NullOK(DT.Rows.Find({NullOK(row.Cells("NumType").Value), NullOK(row.Cells("Num").Value), row.Cells("Line").Value, NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)})("dou_orderfoc"))) Select row.Cells(12)).FirstOrDefault
                        If Not IsNothing(CCheck) Then DGV.CurrentCell = CCheck : Return True

                    End If

                End If

                ' Nulls are coalesced so the key matches grid rows through If(Line, 0) and
                ' NullOK. Setting the key throws if two saved lines share line, item, location and
                ' unit.
                DT = GetTable("dorvolio_ap_in_det T1", "COALESCE(T1.int_poline, 0) AS `int_poline`, COALESCE(T1.var_itemid, '') AS `var_itemid`, COALESCE(T1.var_locid, '') AS `var_locid`, COALESCE(T1.var_uomid, '') AS `var_uomid`, T1.dou_orderqty, T1.dou_orderfoc", "T1.int_line", {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0), DT.Columns(1), DT.Columns(2), DT.Columns(3)}

                ' A row with no saved Line uses 0, which matches only saved lines whose int_poline
                ' was null.
                RowList = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(0).Value) <> "" AndAlso Not IsNothing(DT.Rows.Find({If(row.Cells("Line").Value, 0), NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)}))).ToList

                ' A quantity may not drop below what returns already took of the saved line, e.g.
                ' 5 returned and 4 entered focuses the Qty cell.
                CCheck = (From row In RowList Where Val(NullOK(row.Cells(6).Value)) < Val(NullOK(DT.Rows.Find({If(row.Cells("Line").Value, 0), NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)})("dou_orderqty"))) Select row.Cells(6)).FirstOrDefault
                If Not IsNothing(CCheck) Then DGV.CurrentCell = CCheck : Return True

                ' Same floor for the FOC cell (12) against the saved dou_orderfoc.
                CCheck = (From row In RowList Where Val(NullOK(row.Cells(12).Value)) < Val(NullOK(DT.Rows.Find({If(row.Cells("Line").Value, 0), NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value)})("dou_orderfoc"))) Select row.Cells(12)).FirstOrDefault
                If Not IsNothing(CCheck) Then DGV.CurrentCell = CCheck : Return True

                If Action = "REPOST" Or Action = "DELETEPOST" Then

                    ' Stays -1 when the document has no saved lines yet.
                    Dim BatchNo As Integer = -1

                    ' Takes the batch of the lowest-numbered saved line.
                    Dim DTBatch As DataTable = GetTable("dorvolio_ap_in_det", "int_batchno", "int_line LIMIT 1", {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
                    If DTBatch.Rows.Count > 0 Then BatchNo = CInt(DTBatch.AsEnumerable(0)(0))

                    ' Rows.Clear drops the rows instead of marking them deleted, so Update below
                    ' issues only inserts for the rows added next.
                    Ds.Tables(1).Rows.Clear()
                    DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) NullOK(row.Cells(0).Value) <> "").ToList.ForEach(Sub(row) Ds.Tables(1).Rows.Add(T_ID.Text.Trim, row.Index + 1, BatchNo, NullOK(row.Cells(0).Value), NullOK(row.Cells(3).Value), NullOK(row.Cells(5).Value), Val(NullOK(row.Cells(6).Value)) + Val(NullOK(row.Cells(12).Value))))

                    ' The builder generates the insert command Da(1) needs. Without it, Update
                    ' throws on the added rows.
                    Dim Builder As New MySqlCommandBuilder(Da(1))
                    Da(1).Update(Ds.Tables(1))

                    ' Runs after the rows are written, because it is given only the form ID and
                    ' action.
                    If SysNegativeMsg("AP-IN", T_ID.Text.Trim, Action) Then Return True

                End If

                DT = GetTable("dorvolio_jc_job T1", "T1.var_id", Nothing, {"T1.var_status", "<>", "Deleted"}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0)}

                ' The job cell (22) is optional. When it is filled, the job must exist with a
                ' status other than Deleted.
                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(22).Value) <> "" AndAlso DT.Rows.Find(NullOK(row.Cells(22).Value)) Is Nothing Select row.Cells(22)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Job") : DGV.CurrentCell = CCheck : Return True

                ' Only planning lines of type Item or Text are loaded. Nulls become empty strings
                ' so the key matches NullOK values from the grid.
                DT = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", Nothing, {"T1.var_type", "IN", {"Item", "Text"}.ToArray}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0), DT.Columns(1), DT.Columns(2)}

                ' Job, task (23) and plan line (24) must match one planning line together. On
                ' failure the focus goes to the job cell.
                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(22).Value) <> "" AndAlso DT.Rows.Find({NullOK(row.Cells(22).Value), NullOK(row.Cells(23).Value), NullOK(row.Cells(24).Value)}) Is Nothing Select row.Cells(22)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Job Planning Line") : DGV.CurrentCell = CCheck : Return True

            Case "Apply to GL Account"

                Dim DT As DataTable

                DT = GetTable("dorvolio_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0)}

                ' This filter uses IsNewRow rather than a non-blank account. A filled row with no
                ' account therefore fails here as an invalid Account, before the empty-row check
                ' below.
                Dim CCheck As DataGridViewCell = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where Not row.IsNewRow AndAlso DT.Rows.Find(NullOK(row.Cells(0).Value)) Is Nothing Select row.Cells(0)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Account") : DGV.CurrentCell = CCheck : Return True

                DT = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0)}

                ' Class is in cell 3 on this layout, not in cell 4 as for Purchase Inventory.
                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where Not row.IsNewRow AndAlso SysClass(NullOK(row.Cells(3).Value)) AndAlso DT.Rows.Find(NullOK(row.Cells(3).Value)) Is Nothing Select row.Cells(3)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Class") : DGV.CurrentCell = CCheck : Return True

                ' The non-blank account IDs go quoted to the currency check with the vendor's
                ' currency. A True result blocks the save.
                Dim ItemList As List(Of String) = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(0).Value) <> "" Select CStr(row.Cells(0).Value)).ToList
                If MyDisallowMultiCurrency(Enum_People.Vendor, T_CUR.Text.Trim, ToQuotedSqlList(ItemList)) Then Return True

                ' A row counts as empty when either its net (cell 7) or its account (cell 0) is blank.
                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where Not row.IsNewRow AndAlso (NullOK(row.Cells(7).Value) = String.Empty Or NullOK(row.Cells(0).Value) = String.Empty) Select row.Cells(0)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Row_Empty) : DGV.CurrentCell = CCheck : Return True

                DT = GetTable("dorvolio_jc_job T1", "T1.var_id", Nothing, {"T1.var_status", "<>", "Deleted"}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0)}

                ' Job and planning-line columns sit at cells 13 to 15 here. Lines of type Account
                ' or Text are accepted.
                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(13).Value) <> "" AndAlso DT.Rows.Find(NullOK(row.Cells(13).Value)) Is Nothing Select row.Cells(13)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Job") : DGV.CurrentCell = CCheck : Return True

                DT = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", Nothing, {"T1.var_type", "IN", {"Account", "Text"}.ToArray}, Nothing, Nothing)
                DT.PrimaryKey = {DT.Columns(0), DT.Columns(1), DT.Columns(2)}

                CCheck = (From row In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(row.Cells(13).Value) <> "" AndAlso DT.Rows.Find({NullOK(row.Cells(13).Value), NullOK(row.Cells(14).Value), NullOK(row.Cells(15).Value)}) Is Nothing Select row.Cells(13)).FirstOrDefault
                If Not IsNothing(CCheck) Then Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, "Job Planning Line") : DGV.CurrentCell = CCheck : Return True

        End Select

        ' This runs for every type, including Additional Costing, which has no grid checks of its
        ' own.
        If MyEditVendor(0) Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Escapes each value with MySqlHelper.EscapeString, then joins and wraps the values in single
    ''' quotes. For example, A and B become 'A','B', and a value O'Hara is escaped before it is
    ''' quoted.
    ''' </summary>
    Private Function ToQuotedSqlList(ByVal Values As IEnumerable(Of Object)) As String
        Return "'" & String.Join("','", Values.Select(Function(v) MySqlHelper.EscapeString(Convert.ToString(v)))) & "'"
    End Function
#End Region
End Class
