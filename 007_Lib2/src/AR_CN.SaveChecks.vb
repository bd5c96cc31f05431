' Runs the pre-save checks for a credit note form and decides whether saving must be blocked.
' Permission_Save returns True as soon as any check fails, after showing a message or moving focus
' to the offending control or grid cell, and returns False only when every check passes. It checks
' the header fields first, then the grid rows, then the applied payment total. The grid checks
' follow the transaction type and use the adapter set in Da. For reposts, they also rewrite a
' dataset table before a stock check runs.
Imports CustomClass

Partial Public Class AR_CN
    Inherits Form

    ''' <summary>
    ''' True means "do not save" and False means "go ahead". Each header check is a separate early
    ''' return, so only the first failure is reported.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        Dim MyBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder

        If InvalidComboBox(C_TYPE, New String() {"Transaction Type"}) Then Return True

        If InvalidTextBoxDatabase(T_CUS, New String() {"Customer"}, "dorvolio_mt_cus", "var_id", _
                                  New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True

        ' Reuses the customer lookup to confirm that the customer's stored currency equals T_CUR.
        ' A mismatch is reported under the "Currency" label while still pointing at T_CUS.
        If InvalidTextBoxDatabase(T_CUS, New String() {"Currency"}, "dorvolio_mt_cus", "var_id", _
                                  New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then Return True

        If InvalidTextBoxDatabase(T_PRI_COD, New String() {"Price Code"}, "dorvolio_mt_pri_cod", "var_id", _
                                  New Object() {"var_id", "=", T_PRI_COD.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True

        ' Only active employees flagged with tin_rep = 1 pass here. MyCheckEmployee then adds its
        ' own test, and focus goes to T_EMP if that test fails.
        If InvalidTextBoxDatabase(T_EMP, New String() {"Employee"}, "dorvolio_mt_emp", "var_id", _
                                  New Object() {"var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0, "AND", "tin_rep", "=", 1}) Then Return True
        If MyCheckEmployee(T_EMP.Text.Trim) Then T_EMP.Focus() : Return True

        ' Payment term and ship-to address are optional and are validated only when filled in.
        If Not T_TERM.Text.Trim = String.Empty Then
            If InvalidTextBoxDatabase(T_TERM, New String() {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", _
                                      New Object() {"var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If

        ' The header class is validated only when SysClass returns True for its text.
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, New String() {"Class"}, "dorvolio_mt_cla", "var_id", _
                                      New Object() {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If

        If Not T_SA.Text.Trim = String.Empty Then
            ' The address is matched by customer, the "MT-CUS" type, the id held in TXT_HIDE(3)
            ' and the displayed name. A name that matches under another customer or id still
            ' fails.
            If InvalidTextBoxDatabase(T_SA, New String() {"Ship to Address"}, "dorvolio_mt_ship_addr", "var_id", _
                                      New Object() {"var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS", "AND", "var_id", "=", TXT_HIDE(3).Text.Trim, "AND", "var_name", "=", T_SA.Text.Trim}) Then Return True
        End If

        If InvalidLineNumber(DGV) Then Return True

        ' EndEdit commits any cell still being edited, so the queries below read the value the
        ' user just typed rather than the old one.
        DGV.EndEdit() : DGV.Select()

        Dim ColIndex As DataGridViewCell
        Dim MyList As List(Of String)

        ' The adapter is chosen from the combo text, while the branch below is chosen from the
        ' Type argument. Both use the same two strings, and Da is left unchanged for any other
        ' text.
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Da = MySqlDataAdapter(New String() {"dorvolio_ar_cn_det", "dorvolio_sys_tem_ar_cn"}, "AR_CN_GS", New String() {"var_id = @var_id", "int_line = @int_line"}, Ds)
            Case "Apply to GL Account"
                Da = MySqlDataAdapter(New String() {"dorvolio_ar_cn_det"}, "AR_CN_GL", New String() {"var_id = @var_id"}, Ds)
        End Select

        Select Case Type
            Case "General Item Sale"

                Dim MyTable As DataTable
                ' Collects the item ids of all real rows, skipping the new-row placeholder, so the
                ' lookups below fetch only the items in use.
                Dim TMP_LIST As String() = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow Select CStr(DGVRow.Cells("Item Id").Value)).ToArray

                MyTable = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", , _
                        New Object() {"tin_inactive", "=", 0, "AND", "tin_no_sal", "=", 0, "AND", "var_id", "IN", TMP_LIST})
                ' Each lookup table gets a primary key so that Rows.Contains and Rows.Find can
                ' search by key. The LINQ query then returns the first failing cell, or Nothing
                ' when every row passes.
                MyTable.PrimaryKey = {MyTable.Columns(0)}

                ' Items must exist, be active and not be flagged tin_no_sal. The first row that
                ' breaks this gets the current cell.
                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso Not MyTable.Rows.Contains(NullOK(DGVRow.Cells("Item Id").Value)) Select DGVRow.Cells("Item Id")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Item"})
                    DGV.CurrentCell = ColIndex : Return True
                End If

                ' This check relies on the item check above having passed. Every grid item is then
                ' in MyTable, so Rows.Find never returns Nothing when tin_lot is read.
                If System_EnableLotNumber = True Then
                    Dim LotTable As DataTable

                    LotTable = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", , _
                                        New Object() {"COALESCE(int_lotid, 0)", "<>", "0", "AND", "var_itemid", "IN", TMP_LIST}, , _
                                        "var_itemid, var_locid, COALESCE(int_lotid, 0)")

                    LotTable.PrimaryKey = {LotTable.Columns(0), LotTable.Columns(1), LotTable.Columns(2)}

                    ' Only rows whose item has tin_lot = 1 are checked. Such a row needs a batch
                    ' row with the same item, location and non-zero lot.
                    ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow _
                                AndAlso CInt(MyTable.Rows.Find(NullOK(DGVRow.Cells("Item Id").Value))("tin_lot")) = 1 _
                                AndAlso Not LotTable.Rows.Contains(New Object() {DGVRow.Cells("Item Id").Value, DGVRow.Cells("Location Id").Value, DGVRow.Cells("Lot").Value}) _
                                Select DGVRow.Cells("Item Id")).FirstOrDefault

                    If Not IsNothing(ColIndex) Then
                        Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Lot Number"})
                        DGV.CurrentCell = ColIndex : Return True
                    End If
                End If

                MyTable = GetTable("dorvolio_mt_loc", "var_id", , New Object() {"tin_inactive", "=", 0})
                MyTable.PrimaryKey = {MyTable.Columns(0)}

                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso Not MyTable.Rows.Contains(NullOK(DGVRow.Cells("Location Id").Value)) Select DGVRow.Cells("Location Id")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Location"})
                    DGV.CurrentCell = ColIndex : Return True
                End If

                MyTable = GetTable("dorvolio_mt_cla", "var_id", , New Object() {"tin_inactive", "=", 0})
                MyTable.PrimaryKey = {MyTable.Columns(0)}

                ' Only the first row with a missing or inactive class is considered. It is
                ' rejected only if SysClass returns True for its value; otherwise the class check
                ' passes.
                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso Not MyTable.Rows.Contains(NullOK(DGVRow.Cells("Class Id").Value)) Select DGVRow.Cells("Class Id")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    If SysClass(NullOK(ColIndex.Value)) Then
                        Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Class"})
                        DGV.CurrentCell = ColIndex : Return True
                    End If
                End If

                MyTable = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
                MyTable.PrimaryKey = {MyTable.Columns(0), MyTable.Columns(1)}

                ' Matches the item and unit pair against all item-unit rows. The lookup has no
                ' inactive filter, so any stored pairing is accepted.
                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso Not MyTable.Rows.Contains(New Object() {DGVRow.Cells("Item Id").Value, DGVRow.Cells("Uom Id").Value}) Select DGVRow.Cells("Uom Id")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Unit of Measure"})
                    DGV.CurrentCell = ColIndex : Return True
                End If

                ' For reposts and deletes of posted documents, the grid lines are copied into
                ' Ds.Tables(1) and saved through Da(1) before the stock check in SysNegativeMsg
                ' runs.
                If Action = "REPOST" Or Action = "DELETEPOST" Then
                    Ds.Tables(1).Rows.Clear()

                    DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(MyRow As DataGridViewRow) Not MyRow.IsNewRow).ToList.ForEach( _
                        Sub(r) Ds.Tables(1).Rows.Add(r.Index + 1, r.Cells(0).Value, r.Cells(3).Value, r.Cells(5).Value, ToDouble(r.Cells(6).Value, P_DEC_QTY_FUN) + ToDouble(r.Cells(12).Value, P_DEC_QTY_FUN), ToDouble(IIf(NullOK(r.Cells("Lot Number").Value) = "", 0, r.Cells("Lot").Value), 0)))

                    ' The command builder generates the insert, update and delete commands that
                    ' Update needs. Clearing the rows first means rows that were already stored
                    ' are deleted rather than duplicated.
                    MyBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1)) : Da(1).Update(Ds.Tables(1))
                    If SysNegativeMsg("AR-CN", T_ID.Text.Trim, Action) Then Return True
                End If

                MyTable = GetTable("dorvolio_jc_job T1", "T1.var_id", , New Object() {"T1.var_status", "<>", "Deleted"})
                MyTable.PrimaryKey = {MyTable.Columns(0)}

                ' The job number is optional per row. Rows with a number must name a job whose
                ' status is not "Deleted".
                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso NullOK(DGVRow.Cells("Job No.").Value) <> String.Empty _
                            AndAlso Not MyTable.Rows.Contains(NullOK(DGVRow.Cells("Job No.").Value)) Select DGVRow.Cells("Job No.")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Job"})
                    DGV.CurrentCell = ColIndex : Return True
                End If

                ' The COALESCE calls turn null task and line values into empty strings, so they
                ' can match blank grid cells in the three-part key. Only "Item" and "Text"
                ' planning lines are accepted for item sales.
                MyTable = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", , _
                                   New Object() {"T1.var_type", "IN", New String() {"Item", "Text"}.ToArray})
                MyTable.PrimaryKey = {MyTable.Columns(0), MyTable.Columns(1), MyTable.Columns(2)}

                ' Checked only for rows that have a planning line number. The job, task and line
                ' must appear together.
                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso NullOK(DGVRow.Cells("Job Planning Line No.").Value) <> String.Empty _
                            AndAlso Not MyTable.Rows.Contains(New Object() {NullOK(DGVRow.Cells("Job No.").Value), NullOK(DGVRow.Cells("Job Task No.").Value), NullOK(DGVRow.Cells("Job Planning Line No.").Value)}) _
                            Select DGVRow.Cells("Job Planning Line No.")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Job Planning Line"})
                    DGV.CurrentCell = ColIndex : Return True
                End If

            Case "Apply to GL Account"
                Dim MyTable As DataTable

                MyTable = GetTable("dorvolio_mt_acc", "var_id", , New Object() {"tin_inactive", "=", 0})
                MyTable.PrimaryKey = {MyTable.Columns(0)}

                ' Each row's account must exist in the account table and be active.
                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso Not MyTable.Rows.Contains(NullOK(DGVRow.Cells("Account Id").Value)) Select DGVRow.Cells("Account Id")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Account"})
                    DGV.CurrentCell = ColIndex : Return True
                End If

                MyTable = GetTable("dorvolio_mt_cla", "var_id", , New Object() {"tin_inactive", "=", 0})
                MyTable.PrimaryKey = {MyTable.Columns(0)}

                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso Not MyTable.Rows.Contains(NullOK(DGVRow.Cells("Class Id").Value)) Select DGVRow.Cells("Class Id")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    If SysClass(NullOK(ColIndex.Value)) Then
                        Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Class"})
                        DGV.CurrentCell = ColIndex : Return True
                    End If
                End If

                ' Account ids are escaped and then joined into a quoted list for the currency
                ' check. For example, A1 and B2 become 'A1','B2'.
                MyList = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow _
                          Select MySql.Data.MySqlClient.MySqlHelper.EscapeString(NullOK(DGVRow.Cells("Account Id").Value))).ToList

                'Disallow Multi Currency
                If MyDisallowMultiCurrency(Enum_People.Account, T_CUR.Text.Trim, "'" & String.Join("','", MyList) & "'") Then Return True

                MyTable = GetTable("dorvolio_jc_job T1", "T1.var_id", , New Object() {"T1.var_status", "<>", "Deleted"})
                MyTable.PrimaryKey = {MyTable.Columns(0)}

                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso NullOK(DGVRow.Cells("Job No.").Value) <> String.Empty _
                            AndAlso Not MyTable.Rows.Contains(NullOK(DGVRow.Cells("Job No.").Value)) Select DGVRow.Cells("Job No.")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Job"})
                    DGV.CurrentCell = ColIndex : Return True
                End If

                ' Same check as the item branch, but only "Account" and "Text" planning lines are
                ' accepted here.
                MyTable = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", , _
                                   New Object() {"T1.var_type", "IN", New String() {"Account", "Text"}.ToArray})
                MyTable.PrimaryKey = {MyTable.Columns(0), MyTable.Columns(1), MyTable.Columns(2)}

                ColIndex = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso NullOK(DGVRow.Cells("Job Planning Line No.").Value) <> String.Empty _
                            AndAlso Not MyTable.Rows.Contains(New Object() {NullOK(DGVRow.Cells("Job No.").Value), NullOK(DGVRow.Cells("Job Task No.").Value), NullOK(DGVRow.Cells("Job Planning Line No.").Value)}) _
                            Select DGVRow.Cells("Job Planning Line No.")).FirstOrDefault

                If Not IsNothing(ColIndex) Then
                    Loading_Message(MSG_TYPE.Red_Exclamation, MSG_KEY.Is_Invalid, New String() {"Job Planning Line"})
                    DGV.CurrentCell = ColIndex : Return True
                End If
        End Select


        ' Reads the amount already applied to this credit note through a database function. The
        ' arguments are the "AR-CN" type, the document id and the foreign amount precision.
        Dim MyPayED As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", New Object() {"P1", "AR-CN", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR)
        Dim MyPayTotal As Double = ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)

        ' Blocks saving when a positive applied amount exceeds the new total. For example, 150
        ' applied against a total of 100 shows the message and returns True, while an applied
        ' amount of 0 never blocks.
        If MyPayED > 0 And MyPayED > MyPayTotal Then
            MsgBox("- Applied Payment : " & ToDoubleFormat(MyPayED, 2) & " is bigger than" & vbNewLine & _
                   "- Original Amount : " & ToDoubleFormat(MyPayTotal, 2) & vbNewLine & _
                   "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        End If

        ' The last check is MyEditVendor(0). Its result decides the outcome once every earlier
        ' check has passed.
        If MyEditVendor(0) Then Return True

        Return False
    End Function
End Class
