' Posts, reposts and unposts an inventory transfer from the form, and loads a transfer's lines
' into its grid. Each action passes the same gate before any write: a permission check, a status
' check on dorvolio_ic_tf, the period lock and a confirmation. A stored procedure then does the
' work, and the action is logged. Repost also runs Permission_Save to validate the grid, then has
' Insert_Detail rewrite the lines and updates the header before its procedure runs.
' Permission_Save returns True to block and stops at the first bad cell. Pagination refills the
' grid for a given id.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class IC_TF
    Inherits System.Windows.Forms.Form

    Public Sub Click_Post()
        Try
            ' The tag on M_ACTION_1 chooses the path: "POST" posts a record that is still Open,
            ' and any other tag reposts one that is already Posted.
            If M_ACTION_1.Tag = "POST" Then
                ' MyPermission, SysLockPeriod and SysNegativeMsg each return True to stop, so a
                ' failing check ends the click before anything is written.
                If MyPermission(FrmRep.IC, Permission.Post, UCase(Me.Name)) Then Exit Sub
                ' Only a record whose status is Open can be posted; for any other status the click
                ' does nothing and shows no message.
                If Exist("dorvolio_ic_tf", "var_status", New Object() {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("inventory transfer", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    If SysNegativeMsg("IC-TF", T_ID.Text.Trim, "POST") Then Exit Sub
                    ' Loading_Message with the Alert type serves as the confirmation, and the
                    ' procedure runs only when it returns True.
                    If Loading_Message(MSG_TYPE.Alert, MSG_KEY.Alert_Post, "transfer", T_ID.Text.Trim) Then
                        ExecuteProcedue("DORVOLIO_PRO_POST_IC_TF_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1)
                        MyLog(ModuleType.InventoryTransfer, ActionType.Post, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Done, MSG_KEY.Done_Post, "Post")
                        ' The index is looked up again after the procedure, so ARR_INDEX holds
                        ' this id's current value when B_N is clicked.
                        ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            Else
                If MyPermission(FrmRep.IC, Permission.RePost, UCase(Me.Name)) Then Exit Sub
                If Exist("dorvolio_ic_tf", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("inventory transfer", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    ' Repost validates the grid with the same checks used for saving, in REPOST
                    ' mode, which also forces the stock step at the end of Permission_Save.
                    If Permission_Save(C_TYPE.Text.Trim, "REPOST") Then Exit Sub
                    If Loading_Message(MSG_TYPE.Alert, MSG_KEY.Alert_RePost, "inventory transfer", T_ID.Text.Trim) Then
                        ' The lines are rewritten before the header update and the procedure, so
                        ' the procedure runs against the edited lines.
                        Insert_Detail(T_ID.Text.Trim)
                        ' dat_date keeps the picked day but takes the current clock time, so a day
                        ' picked while the clock reads 14:30 is stored with 14:30.
                        UpdateTable("dorvolio_ic_tf", New Object() {"var_id", "=", T_ID.Text.Trim}, _
                                    New Object() {"var_type", C_TYPE.Text.Trim, _
                                    "var_ref", T_REF.Text.Trim, _
                                    "var_desc", T_REM.Text.Trim, _
                                    "var_claid", T_CLA.Text.Trim, _
                                    "var_cur", T_CUR.Text.Trim, _
                                    "var_modify", UID, _
                                    "dat_modify", Now(), _
                                    "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)})
                        ' The same procedure handles delete-post with P3 = 0; here P3 = 1.
                        ExecuteProcedue("DORVOLIO_PRO_POST_IC_TF_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                        MyLog(ModuleType.InventoryTransfer, ActionType.RePost, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.Done, MSG_KEY.Done_Post, "Repost")
                        ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception from the checks, the writes or the procedures lands here and is shown
            ' as a failure message instead of propagating.
            Loading_Message(MSG_TYPE.Fail, MSG_KEY.Fail_Exception, ex.Message)
        End Try
    End Sub
    Public Sub Click_Post_Delete()
        Try
            ' Unposting needs the DeletePost permission and a record in Posted status, and it
            ' skips the grid validation that repost runs.
            If MyPermission(FrmRep.IC, Permission.DeletePost, UCase(Me.Name)) Then Exit Sub
            If Exist("dorvolio_ic_tf", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If SysLockPeriod("inventory transfer", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                If SysNegativeMsg("IC-TF", T_ID.Text.Trim, "DELETEPOST") Then Exit Sub
                If Loading_Message(MSG_TYPE.Alert, MSG_KEY.Alert_DeletePost, "inventory transfer", T_ID.Text.Trim) Then
                    ' P3 = 0 selects the delete-post use of the procedure shared with repost.
                    ExecuteProcedue("DORVOLIO_PRO_POST_IC_TF_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
                    MyLog(ModuleType.InventoryTransfer, ActionType.PostDelete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Done, MSG_KEY.Done_Post, "Delete Posted Transaction")
                    ARR_INDEX(OFFSET.IC_TF) = INDEX_NUM("dorvolio_ic_tf", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Fail, MSG_KEY.Fail_Exception, ex.Message)
        End Try
    End Sub

    Public Sub Insert_Detail(ByVal Num As String)
        ' The table is cleared first, so only the rows built here are in Added state when Update
        ' runs.
        Ds.Tables(0).Rows.Clear()
        ' MaxLine is the largest Val of cell 0 over all grid rows, and every staged row gets that
        ' same value. Val reads leading digits, so cells "12" and "5" give 12, and text with no
        ' leading digits counts as 0.
        Dim MaxLine As Integer = CType((Aggregate ROWS As DataGridViewRow In DGV.Rows Into Max(Val(ROWS.Cells(0).Value))), Integer)
        ' Rows with an empty cell 0, such as the grid's blank new row, are skipped.
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(ROWS) ROWS.Cells(0).Value IsNot Nothing).ToList.ForEach(Sub(ROWS)
                               Dim R1 As DataRow = Ds.Tables(0).NewRow
                               ' The grid and table columns differ: cell 8 goes to column 2, cells 3 to 7 keep
                               ' their positions, and the locations (cells 1, 2) and class (9) follow MaxLine.
                               R1.ItemArray = {Num, ROWS.Cells(0).Value, ROWS.Cells(8).Value, ROWS.Cells(3).Value, ROWS.Cells(4).Value,
                                               ROWS.Cells(5).Value, ROWS.Cells(6).Value, ROWS.Cells(7).Value, MaxLine, ROWS.Cells(1).Value, ROWS.Cells(2).Value, ROWS.Cells(9).Value}
                               Ds.Tables(0).Rows.Add(R1)
                           End Sub)
        ' The existing detail rows for the id are deleted before Update, so the inserts replace
        ' the lines instead of adding to them.
        DeleteTable("dorvolio_ic_tf_det", "var_id", "=", Num)
        ' Constructing the MySqlCommandBuilder on Da(0) lets Update generate the insert statements
        ' for the added rows; the variable is not used again.
        Dim daR As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Returns True to block the action, after warning the user and moving the grid's current cell
    ''' to the first offending cell. False means every check passed. The checks run in their
    ''' numbered order and stop at the first failure.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        If InvalidComboBox(C_TYPE, "Type") Then Return True
        ' The header class is checked against active classes only when SysClass accepts the value
        ' entered.
        If SysClass(T_CLA.Text.Trim) Then If InvalidTextBoxDatabase(T_CLA, New String() {"Class"}, "dorvolio_mt_cla", "var_id", New Object() {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If InvalidLineNumber(DGV, MyOperator.Equal) Then Return True
        Dim ItemIds() As String
        ' EndEdit commits any cell still being edited, so the values read below include it.
        DGV.EndEdit() : DGV.Select()
        ItemIds = (From ROWS As DataGridViewRow In DGV.Rows Where ROWS.Cells(0).Value IsNot Nothing Select CStr(ROWS.Cells(0).Value)).ToArray
        Dim DT_ITEM As DataTable
        ' Only active items among the grid's ids are loaded, keyed by id, so a row whose item is
        ' inactive or unknown is not found.
        DT_ITEM = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", Nothing, New Object() {"tin_inactive", "=", 0, "AND", "var_id", "IN", ItemIds}, Nothing, Nothing)
        DT_ITEM.PrimaryKey = New DataColumn() {DT_ITEM.Columns(0)}
        '################# 1 ##################
        Dim objCell As DataGridViewCell = (From row As DataGridViewRow In DGV.Rows Where DT_ITEM.Rows.Find(CType(row.Cells(0).Value, String)) Is Nothing AndAlso row.Cells(0).Value IsNot Nothing Select row.Cells(0)).FirstOrDefault
        If IsNothing(objCell) = False Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Alert_Not_Have, "Item")
            DGV.CurrentCell = objCell
            Return True
        End If
        '################# 2 ##################
        If System_EnableLotNumber Then
            Dim DT_LOT As DataTable
            ' Only batches with a nonzero lot id are loaded, grouped on item, location and lot to
            ' form the three-part key.
            DT_LOT = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", _
                                                           Nothing, New Object() {"COALESCE(int_lotid, 0)", "<>", "0", _
                                                           "AND", "var_itemid", "IN", ItemIds}, Nothing, "var_itemid, var_locid, COALESCE(int_lotid, 0)")
            DT_LOT.PrimaryKey = New DataColumn() {DT_LOT.Columns(0), DT_LOT.Columns(1), DT_LOT.Columns(2)}
            ' Checked only on rows where SysLot is True, and matched by item, cell 2 (From)
            ' location and cell 4 lot.
            objCell = (From row As DataGridViewRow In DGV.Rows Where (SysLot(row)) AndAlso DT_LOT.Rows.Find(New Object() {CType(row.Cells(0).Value, String), CType(row.Cells(2).Value, String), CType(row.Cells(4).Value, String)}) Is Nothing AndAlso _
                                                                            row.Cells(0).Value IsNot Nothing Select row.Cells(4)).FirstOrDefault
            If IsNothing(objCell) = False Then
                Loading_Message(MSG_TYPE.Warning, MSG_KEY.Alert_Not_Have, "Lot Number")
                DGV.CurrentCell = objCell
                Return True
            End If
        End If
        '################# 3.1 ##################
        Dim DT_LOC As DataTable
        ' One table of active locations serves both the From check on cell 2 and the To check on
        ' cell 1.
        DT_LOC = GetTable("dorvolio_mt_loc", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT_LOC.PrimaryKey = New DataColumn() {DT_LOC.Columns(0)}
        objCell = (From row As DataGridViewRow In DGV.Rows Where DT_LOC.Rows.Find(CType(row.Cells(2).Value, String)) Is Nothing AndAlso row.Cells(2).Value IsNot Nothing Select row.Cells(2)).FirstOrDefault
        If IsNothing(objCell) = False Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Alert_Not_Have, "From Location")
            DGV.CurrentCell = objCell
            Return True
        End If
        '################# 3.2 ##################
        objCell = (From row As DataGridViewRow In DGV.Rows Where DT_LOC.Rows.Find(CType(row.Cells(1).Value, String)) Is Nothing AndAlso row.Cells(1).Value IsNot Nothing Select row.Cells(1)).FirstOrDefault
        If IsNothing(objCell) = False Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Alert_Not_Have, "To Location")
            DGV.CurrentCell = objCell
            Return True
        End If
        ' A row whose From and To cells hold the same value is rejected; rows with an empty From
        ' cell are skipped.
        objCell = (From row As DataGridViewRow In DGV.Rows Where True = (row.Cells(2).Value = row.Cells(1).Value) AndAlso row.Cells(2).Value IsNot Nothing Select row.Cells(2)).FirstOrDefault
        If IsNothing(objCell) = False Then
            MsgBox("You cannot transfer inventory to the same location.", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = objCell
            Return True
        End If
        '################# 4 ##################
        Dim DT_CLASS As DataTable
        DT_CLASS = GetTable("dorvolio_mt_cla", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT_CLASS.PrimaryKey = New DataColumn() {DT_CLASS.Columns(0)}
        ' A row's class is checked only when cell 9 has a value and SysClass accepts it.
        objCell = (From row As DataGridViewRow In DGV.Rows Where DT_CLASS.Rows.Find(CType(row.Cells(9).Value, String)) Is Nothing AndAlso row.Cells(9).Value IsNot Nothing AndAlso SysClass(NullOK(row.Cells(9).Value)) Select row.Cells(9)).FirstOrDefault
        If IsNothing(objCell) = False Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Alert_Not_Have, "Class")
            DGV.CurrentCell = objCell
            Return True
        End If
        '################# 5 ##################
        Dim DT_ITEM_UOM As DataTable
        ' All item and unit pairs are loaded with no filter. The item in cell 0 and the unit in
        ' cell 3 of each row must match one of those pairs.
        DT_ITEM_UOM = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
        DT_ITEM_UOM.PrimaryKey = New DataColumn() {DT_ITEM_UOM.Columns(0), DT_ITEM_UOM.Columns(1)}
        objCell = (From row As DataGridViewRow In DGV.Rows Where DT_ITEM_UOM.Rows.Find(New Object() {CType(row.Cells(0).Value, String), CType(row.Cells(3).Value, String)}) Is Nothing AndAlso row.Cells(0).Value IsNot Nothing Select row.Cells(3)).FirstOrDefault
        If IsNothing(objCell) = False Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Alert_Not_Have, "Unit of Measure")
            DGV.CurrentCell = objCell
            Return True
        End If
        '################# 6 ##################
        objCell = (From row As DataGridViewRow In DGV.Rows Where row.Cells(8).Value IsNot Nothing AndAlso NullOK(row.Cells(8).Value) < 0 Select row.Cells(8)).FirstOrDefault
        If IsNothing(objCell) = False Then
            MsgBox("You cannot input negative quantity.", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = objCell
            Return True
        End If
        '################# 7 ##################
        If SysNegative() Or Action = "REPOST" Then
            Ds.Tables(1).Rows.Clear()
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(row) row.Cells(8).Value IsNot Nothing).ToList.ForEach(Sub(row)
                                   ' Each row with a quantity is staged as item, From location,
                                   ' quantity and unit, and the rows are written before
                                   ' SysNegativeMsg runs for this id and action.
                                   Dim R1 As DataRow = Ds.Tables(1).NewRow : R1.ItemArray = {row.Cells(0).Value, row.Cells(2).Value, row.Cells(8).Value, row.Cells(3).Value}
                                   Ds.Tables(1).Rows.Add(R1)
                               End Sub)
            Dim daS As New MySqlCommandBuilder(Da(1))
            Da(1).Update(Ds.Tables(1))
            If SysNegativeMsg("IC-TF", T_ID.Text.Trim, Action) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads the lines of an existing transfer into the grid; an id not found in dorvolio_ic_tf
    ''' leaves the form unchanged.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("dorvolio_ic_tf", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) Then
            ' The detail comes from a procedure keyed by the module code, the Type argument and
            ' the id. The grid is cleared before each returned row is added through Set_Data.
            Dim ds1 As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "IC-TF", "P2", Type, "P3", Num)
            DGV.Rows.Clear()
            ds1.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(row) Set_Data(row))
            ' After loading, M_SAVE is tagged SAVE and BTN_GRID is hidden. The form is then
            ' enabled, and its status and attachments are refreshed for the id.
            M_SAVE.Tag = "SAVE" : BTN_GRID.Visible = False
            Enable(True)
            MyStatus()
            MyAttachFile("IC_TF\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

End Class
