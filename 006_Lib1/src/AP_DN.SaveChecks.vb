' Checks a debit note form before saving it and returns True to stop the save, or False when every
' check passes. Header fields are checked first, then the grid lines under the rules for the
' transaction type, then the amount already paid, and last the vendor edit check. Each grid check
' loads a lookup table with GetTable and gives it a primary key so Rows.Find can match every
' visible, non-new row. On the first row that fails, it shows a message and moves DGV's current
' cell to that row. For Purchase Inventory it can also write the lines through the second data
' adapter before the job checks run.
Imports VB = Microsoft.VisualBasic
Imports CustomClass.CustomModule
Partial Public Class AP_DN
 Inherits System.Windows.Forms.Form

 ''' <summary>
 ''' Type picks the grid rule set; a value other than "Purchase Inventory" or "Apply to GL Account"
 ''' skips both the adapter setup and all grid checks. Action is only compared with "REPOST" and
 ''' passed on to SysNegativeMsg.
 ''' </summary>
 Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean

  If CustomClass.CustomModule.InvalidComboBox(C_TYPE, "Transaction Type") = True Then Return True

  ' Two vendor checks run on T_VEN. The first needs an active vendor. The second needs the same
  ' vendor id with var_cur equal to T_CUR, so a vendor in another currency passes the first check
  ' and fails here.
  If CustomClass.CustomModule.InvalidTextBoxDatabase(T_VEN, New String() {"Vendor"}, _
   "dorvolio_mt_ven", "var_id", "var_id", "=", T_VEN.Text.Trim(), "AND", "tin_inactive", "=", 0) = True Then Return True

  If CustomClass.CustomModule.InvalidTextBoxDatabase(T_VEN, New String() {"Currency"}, _
   "dorvolio_mt_ven", "var_id", "var_id", "=", T_VEN.Text.Trim(), "AND", "var_cur", "=", T_CUR.Text.Trim()) = True Then Return True

  ' Payment term is optional, and a blank value skips its lookup.
  If T_TERM.Text.Trim() <> "" Then
   If CustomClass.CustomModule.InvalidTextBoxDatabase(T_TERM, New String() {"Payment Term"}, _
    "dorvolio_mt_pmt_term", "var_id", "var_id", "=", T_TERM.Text.Trim(), "AND", "tin_inactive", "=", 0) = True Then Return True
  End If

  ' The header class is looked up only when SysClass returns True for its text; otherwise any
  ' class text passes.
  If CustomClass.CustomModule.SysClass(T_CLA.Text.Trim()) = True Then
   If CustomClass.CustomModule.InvalidTextBoxDatabase(T_CLA, New String() {"Class"}, _
    "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim(), "AND", "tin_inactive", "=", 0) = True Then Return True
  End If

  If CustomClass.CustomModule.InvalidLineNumber(DGV) = True Then Return True

  ' EndEdit commits a cell still in edit mode so the queries below read its typed value and not
  ' the value it had before the edit.
  DGV.EndEdit()
  DGV.Select()


  ' Purchase Inventory asks for two tables and GL for one. Only the Purchase Inventory path later
  ' uses Da(1) with Ds.Tables(1) for writing.
  Select Case Type
   Case "Purchase Inventory"
    Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_ap_dn_det", "dorvolio_sys_tem_ap_dn"}, "AP_DN_PI", New String() {"var_id = @var_id", "int_line = @int_line"}, Ds)
   Case "Apply to GL Account"
    Da = CustomClass.CustomModule.MySqlDataAdapter(New String() {"dorvolio_ap_dn_det"}, "AP_DN_GL", New String() {"var_id = @var_id"}, Ds)
  End Select

  Select Case Type
   Case "Purchase Inventory"
    Dim dtTable As DataTable
    ' Item codes of the visible, non-new rows, with null cells as "", feed the IN filters that
    ' narrow the item and batch lookups.
    Dim lItems As String() = System.Linq.Enumerable.ToArray(Of String)((From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow _
    Select CStr(IIf(r.Cells(COL_ITEM).Value Is Nothing, "", r.Cells(COL_ITEM).Value))))
    dtTable = CustomClass.CustomModule.GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", , New Object() {"tin_inactive", "=", 0, "AND", "var_id", "IN", lItems})
    ' Keyed on var_id for Find. The lot check below reads tin_lot from Find on this table without
    ' a null test, so it depends on this item check running first and rejecting unknown items.
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0)}

    Dim rowError As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    dtTable.Rows.Find(IIf(r.Cells(COL_ITEM).Value Is Nothing, "", r.Cells(COL_ITEM).Value)) Is Nothing _
    Select r.Cells(COL_ITEM)).FirstOrDefault()
    ' Same pattern for every check: the first bad cell is reported, focused, and the save is
    ' stopped.
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Item")
     DGV.CurrentCell = rowError
     Return True
    End If

    ' Lot checks run only when lot numbers are enabled, and only for rows whose item has a
    ' non-zero tin_lot.
    If System_EnableLotNumber Then
     Dim dtBatch As DataTable
     ' Only non-zero lots are loaded and keyed on item, location and lot. A lot item left at lot 0
     ' never matches: item X at location L with lot 0 gives a Find on (X, L, 0), which misses, so
     ' the lot cell is flagged.
     dtBatch = CustomClass.CustomModule.GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", , New Object() {"COALESCE(int_lotid, 0)", "<>", "0", "AND", "var_itemid", "IN", lItems}, , "var_itemid, var_locid, COALESCE(int_lotid, 0)")
     dtBatch.PrimaryKey = New DataColumn() {dtBatch.Columns(0), dtBatch.Columns(1), dtBatch.Columns(2)}

     rowError = (From r As DataGridViewRow In DGV.Rows Where _
     r.Visible = True AndAlso Not r.IsNewRow AndAlso _
     CInt(dtTable.Rows.Find(IIf(r.Cells(COL_ITEM).Value Is Nothing, "", r.Cells(COL_ITEM).Value)).Item("tin_lot")) <> 0 AndAlso _
     dtBatch.Rows.Find(New Object() { _
     IIf(r.Cells(COL_ITEM).Value Is Nothing, "", r.Cells(COL_ITEM).Value), _
     IIf(r.Cells(COL_LOCATION).Value Is Nothing, "", r.Cells(COL_LOCATION).Value), _
     CustomClass.CustomModule.ToInt(r.Cells(COL_LOTID).Value, , DefaultDecimalNumber.Item)}) Is Nothing _
     Select r.Cells(COL_LOTID)).FirstOrDefault()
     If IsNothing(rowError) = False Then
      Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Lot Number")
      DGV.CurrentCell = rowError
      Return True
     End If
    End If

    ' Location must be active; an empty cell is looked up as "".
    dtTable = CustomClass.CustomModule.GetTable("dorvolio_mt_loc", "var_id", , New Object() {"tin_inactive", "=", 0})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    dtTable.Rows.Find(IIf(r.Cells(COL_LOCATION).Value Is Nothing, "", r.Cells(COL_LOCATION).Value)) Is Nothing _
    Select r.Cells(COL_LOCATION)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Location")
     DGV.CurrentCell = rowError
     Return True
    End If

    dtTable = CustomClass.CustomModule.GetTable("dorvolio_mt_cla", "var_id", , New Object() {"tin_inactive", "=", 0})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    CustomClass.CustomModule.SysClass(CustomClass.CustomModule.NullOK(r.Cells(COL_CLASS).Value)) = True AndAlso _
    dtTable.Rows.Find(IIf(r.Cells(COL_CLASS).Value Is Nothing, "", r.Cells(COL_CLASS).Value)) Is Nothing _
    Select r.Cells(COL_CLASS)).FirstOrDefault()
    ' The query keeps only rows whose class SysClass returns True for, so a class missing from the
    ' active list is reported only for those.
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Class")
     DGV.CurrentCell = rowError
     Return True
    End If

    ' The item and unit pair must exist in the item-unit table; no inactive filter is applied
    ' here.
    dtTable = CustomClass.CustomModule.GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0), dtTable.Columns(1)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    dtTable.Rows.Find(New Object() { _
    IIf(r.Cells(COL_ITEM).Value Is Nothing, "", r.Cells(COL_ITEM).Value), _
    IIf(r.Cells(COL_UOM).Value Is Nothing, "", r.Cells(COL_UOM).Value)}) Is Nothing _
    Select r.Cells(COL_UOM)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Unit of Measure")
     DGV.CurrentCell = rowError
     Return True
    End If

    ' When SysNegative is True or the action is a repost, the current lines replace the contents
    ' of Ds.Tables(1) and are saved through Da(1). SysNegativeMsg then decides whether the save
    ' stops.
    If CustomClass.CustomModule.SysNegative() = True Or Action = "REPOST" Then
     Ds.Tables(1).Rows.Clear()

     Call (From r As DataGridViewRow In DGV.Rows Where _
     r.Visible = True AndAlso Not r.IsNewRow Select r).ToList().ForEach( _
     Sub(r As DataGridViewRow)
      ' Each row holds the note id, item, location, quantity, a fixed 0, and the lot id, which is
      ' 0 when lot numbers are off.
      Dim DRNew As DataRow = Ds.Tables(1).NewRow()
      DRNew.Item(COL_WRT_1) = T_ID.Text.Trim()
      DRNew.Item(COL_WRT_2) = IIf(r.Cells(COL_ITEM).Value Is Nothing, "", r.Cells(COL_ITEM).Value)
      DRNew.Item(COL_WRT_3) = IIf(r.Cells(COL_LOCATION).Value Is Nothing, "", r.Cells(COL_LOCATION).Value)
      DRNew.Item(COL_WRT_4) = CustomClass.CustomModule.ToDouble(r.Cells(COL_QTY).Value, , DefaultDecimalNumber.Qty)
      DRNew.Item(COL_WRT_5) = 0
      If System_EnableLotNumber = True Then DRNew.Item(COL_WRT_6) = CustomClass.CustomModule.ToInt(r.Cells(COL_LOTID).Value, , DefaultDecimalNumber.Item) Else DRNew.Item(COL_WRT_6) = 0

      Ds.Tables(1).Rows.Add(DRNew)
     End Sub)

     'Creating the Update Command for the Data Adapter by command builder
     'The Command builder will create the update command based on the select command of data adapter
     Dim CMB As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
     ' The command builder must exist before Update so the adapter has insert commands built from
     ' its select; the rows added above are then sent.
     Da(1).Update(Ds.Tables(1))

     If CustomClass.CustomModule.SysNegativeMsg("AP-DN", T_ID.Text.Trim(), Action) = True Then Return True
    End If

    ' Jobs count unless their status is Deleted. Lines with a blank job skip both job checks.
    dtTable = CustomClass.CustomModule.GetTable("dorvolio_jc_job T1", "T1.var_id", , New Object() {"T1.var_status", "<>", "Deleted"})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value).ToString <> "" AndAlso _
    dtTable.Rows.Find(IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value)) Is Nothing _
    Select r.Cells(COL_JOB)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Job")
     DGV.CurrentCell = rowError
     Return True
    End If

    ' Planning lines are keyed on job, task and plan line. COALESCE to '' lets a line with no task
    ' or plan line match grid cells left empty, and the grid values are turned into strings to
    ' match these keys. Only Item and Text lines qualify here.
    dtTable = CustomClass.CustomModule.GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", , New Object() {"T1.var_type", "IN", System.Linq.Enumerable.ToArray(Of String)(New String() {"Item", "Text"})})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0), dtTable.Columns(1), dtTable.Columns(2)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value).ToString <> "" AndAlso _
    dtTable.Rows.Find(New Object() { _
    IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value).ToString, _
    IIf(r.Cells(COL_TASK).Value Is Nothing, "", r.Cells(COL_TASK).Value).ToString, _
    IIf(r.Cells(COL_PLANLINE).Value Is Nothing, "", r.Cells(COL_PLANLINE).Value).ToString}) Is Nothing _
    Select r.Cells(COL_PLANLINE)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Job Planning Line")
     DGV.CurrentCell = rowError
     Return True
    End If

   ' GL path: account, class, currency, amount and job checks on each line.
   Case "Apply to GL Account"
    Dim dtTable As DataTable
    ' Every visible line needs an active GL account; a blank account is looked up as "" and is
    ' flagged.
    dtTable = CustomClass.CustomModule.GetTable("dorvolio_mt_acc", "var_id", , New Object() {"tin_inactive", "=", 0})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0)}

    Dim rowError As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    dtTable.Rows.Find(IIf(r.Cells(COL_ACCOUNT).Value Is Nothing, "", r.Cells(COL_ACCOUNT).Value)) Is Nothing _
    Select r.Cells(COL_ACCOUNT)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Account")
     DGV.CurrentCell = rowError
     Return True
    End If

    dtTable = CustomClass.CustomModule.GetTable("dorvolio_mt_cla", "var_id", , New Object() {"tin_inactive", "=", 0})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    CustomClass.CustomModule.SysClass(CustomClass.CustomModule.NullOK(r.Cells(COL_CLASS).Value)) = True AndAlso _
    dtTable.Rows.Find(IIf(r.Cells(COL_CLASS).Value Is Nothing, "", r.Cells(COL_CLASS).Value)) Is Nothing _
    Select r.Cells(COL_CLASS)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Class")
     DGV.CurrentCell = rowError
     Return True
    End If

    ' Takes the COL_BUYER values of lines that have an account and a non-zero amount; lines
    ' without both add nothing to the currency check.
    Dim lMTCUR As List(Of String) = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    IIf(r.Cells(COL_ACCOUNT).Value Is Nothing, "", r.Cells(COL_ACCOUNT).Value).ToString <> "" AndAlso _
    IIf(r.Cells(COL_AMOUNT).Value Is Nothing, 0.0, CustomClass.CustomModule.ToDouble(r.Cells(COL_AMOUNT).Value)) <> 0.0 _
    Select CStr(IIf(r.Cells(COL_BUYER).Value Is Nothing, "", r.Cells(COL_BUYER).Value))).ToList()

    ' The values are escaped and quoted into a list such as 'A','B' and passed with the note
    ' currency. An empty list becomes a single pair of quotes.
    If CustomClass.CustomModule.MyDisallowMultiCurrency(CustomClass.CustomModule.Enum_People.VENDOR, _
                                      T_CUR.Text.Trim, "'" + String.Join("','", lMTCUR.Select(Function(s) MySql.Data.MySqlClient.MySqlHelper.EscapeString(s))) + "'") = True Then Return True

    ' Each line needs its one side, the amount, non-zero: the GL lines of a debit note have no
    ' Debit and Credit columns.
    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    CustomClass.CustomModule.ToDouble(IIf(r.Cells(COL_AMOUNT).Value Is Nothing, 0.0, r.Cells(COL_AMOUNT).Value)) = 0.0 _
    Select r.Cells(COL_AMOUNT)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.INVALID_DEBIT_CREDIT)
     DGV.CurrentCell = rowError
     Return True
    End If

    dtTable = CustomClass.CustomModule.GetTable("dorvolio_jc_job T1", "T1.var_id", , New Object() {"T1.var_status", "<>", "Deleted"})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value).ToString <> "" AndAlso _
    dtTable.Rows.Find(IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value)) Is Nothing _
    Select r.Cells(COL_JOB)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Job")
     DGV.CurrentCell = rowError
     Return True
    End If

    ' Same planning-line check as the inventory path, but only Account and Text lines qualify
    ' here.
    dtTable = CustomClass.CustomModule.GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", , New Object() {"T1.var_type", "IN", System.Linq.Enumerable.ToArray(Of String)(New String() {"Account", "Text"})})
    dtTable.PrimaryKey = New DataColumn() {dtTable.Columns(0), dtTable.Columns(1), dtTable.Columns(2)}

    rowError = (From r As DataGridViewRow In DGV.Rows Where _
    r.Visible = True AndAlso Not r.IsNewRow AndAlso _
    IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value).ToString <> "" AndAlso _
    dtTable.Rows.Find(New Object() { _
    IIf(r.Cells(COL_JOB).Value Is Nothing, "", r.Cells(COL_JOB).Value).ToString, _
    IIf(r.Cells(COL_TASK).Value Is Nothing, "", r.Cells(COL_TASK).Value).ToString, _
    IIf(r.Cells(COL_PLANLINE).Value Is Nothing, "", r.Cells(COL_PLANLINE).Value).ToString}) Is Nothing _
    Select r.Cells(COL_PLANLINE)).FirstOrDefault()
    If IsNothing(rowError) = False Then
     Loading_Message(MSG_TYPE.INVALID, MSG_KEY.DATABASE, "Job Planning Line")
     DGV.CurrentCell = rowError
     Return True
    End If
  End Select

  ' Paid amount for this note from the database function, compared with the note total. Paid 150
  ' against a total of 120 stops the save, while a paid amount of 0 never does.
  Dim lDecAmount As Double = CustomClass.CustomModule.ToDouble(CustomClass.CustomModule.GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AP-DN", "P2", T_ID.Text.Trim(), "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
  Dim lDecAmountTotal As Double = CustomClass.CustomModule.ToDouble(T_TOTAL.T_1.Text.Trim(), P_DEC_AMT_FOR)
  If lDecAmount > 0.0 And lDecAmount > lDecAmountTotal Then
   MsgBox("- Applied Payment : " + CustomClass.CustomModule.ToDoubleFormat(lDecAmount, 2) + " is bigger than" + vbCrLf + _
          "- Original Amount : " + CustomClass.CustomModule.ToDoubleFormat(lDecAmountTotal, 2) + vbCrLf + _
          "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
   Return True
  End If

  ' Vendor edit check runs last, after all line checks have passed.
  If MyEditVendor() = True Then Return True

  ' False tells the caller every check passed and the save may go ahead.
  Return False
 End Function
End Class
