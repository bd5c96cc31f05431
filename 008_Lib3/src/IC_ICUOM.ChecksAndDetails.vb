' Validates, saves and reloads the detail grid of an item-to-item unit-of-measure conversion
' document. Permission_Save returns True to stop a save: it checks the header, then each grid row
' against lookup tables, and on the first bad cell it shows a message and moves the grid's current
' cell there. Insert_Detail replaces the stored lines for a document number with the grid rows.
' Pagination loads a document's lines from a stored procedure, then calls MyStatus to enable menu
' items by the status label. MyDefUomAndPrice returns a two-item default list, and the DataError
' handler keeps the grid quiet on bad cell values.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    '<summary>PERMISSION</summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        ' True means a check failed and the save must stop, and False means every check passed.
        ' Each grid check loads a lookup table and sets its primary key so Rows.Find can test
        ' membership. It then takes the first offending cell with FirstOrDefault, so only one
        ' problem is reported at a time.
        Dim DT As DataTable
        If InvalidComboBox(C_TYPE, "Type") Then Return True
        ' The header class is looked up only when SysClass returns True for the typed value. The
        ' class must then exist and be active.
        If SysClass(T_CLA.Text.Trim) Then If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", _
            New Object() {"var_id", "=", T_CLA.Text.Trim, "AND", _
            "tin_inactive", "=", 0}) Then Return True

        If InvalidLineNumber(DGV, MyOperator.Equal) Then Return True
        ' EndEdit commits the cell still being typed into, so the checks below read its final
        ' value.
        DGV.EndEdit()
        DGV.Select()

        'item inactive
        Dim Item = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso r.Cells(0).Value.ToString <> "" _
                   Select ID = r.Cells(0).Value.ToString).ToArray

        ' Item holds the non-empty ids from column 0 and feeds the IN filters here and in the lot
        ' query. Only active items come back, and the check below uses only the id column.
        DT = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", Nothing, _
            New Object() {"tin_inactive", "=", 0, "AND", _
            "var_id", "IN", Item}, Nothing, Nothing)

        ' A row whose column 0 item is missing or inactive finds no match and becomes the
        ' offending cell.
        DT.PrimaryKey = {DT.Columns(0)}
        Dim C As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT.Rows.Find(r.Cells(0).Value) Is Nothing Select r.Cells(0)).FirstOrDefault

        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "Item")
            DGV.CurrentCell = C
            Return True
        End If


        'Check Lot Number is Empty
        If System_EnableLotNumber = True Then
            ' Runs only when lot numbers are enabled. It loads batches with a nonzero lot, grouped
            ' on item, location and lot.
            Dim DT_Lot As DataTable = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", Nothing, _
                                  New Object() {"COALESCE(int_lotid, 0)", "<>", "0", "AND", _
                                  "var_itemid", "IN", Item}, Nothing, "var_itemid, var_locid, COALESCE(int_lotid, 0)")
            ' Grid columns 1, 2 and 4 are matched against the three key columns in that order. A
            ' row with no matching batch flags column 4.
            DT_Lot.PrimaryKey = {DT_Lot.Columns(0), DT_Lot.Columns(1), DT_Lot.Columns(2)}
            C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT_Lot.Rows.Find(New Object() {r.Cells(1).Value, r.Cells(2).Value, r.Cells(4).Value}) Is Nothing _
                                                Select r.Cells(4)).FirstOrDefault
            If IsNothing(C) = False Then
                Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "Lot Number")
                DGV.CurrentCell = C
                Return True
            End If
        End If

        ' Column 2 must name an active location.
        DT = GetTable("dorvolio_mt_loc", "var_id", Nothing, _
            New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0)}
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT.Rows.Find(r.Cells(2).Value) Is Nothing Select r.Cells(2)).FirstOrDefault
        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "Location")
            DGV.CurrentCell = C
            Return True
        End If

        DT = GetTable("dorvolio_mt_cla", "var_id", Nothing, _
            New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0)}
        ' FormattedValue.ToString turns an empty class cell into an empty string, so Find gets no
        ' DBNull.
        ' A class that is not in the active list only blocks the save when SysClass returns True
        ' for it.
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT.Rows.Find(r.Cells(3).FormattedValue.ToString) Is Nothing AndAlso SysClass(NullOK(r.Cells(3).Value)) Select r.Cells(3)).FirstOrDefault

        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "Class")
            DGV.CurrentCell = C
            Return True
        End If
        'ITEM UOM
        DT = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
        ' Column 0 with column 4 must be a known item and unit pair. This table has no inactive
        ' filter. For example, item X in unit PCS passes only if the pair (X, PCS) is present.
        DT.PrimaryKey = {DT.Columns(0), DT.Columns(1)}
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT.Rows.Find(New Object() {r.Cells(0).Value, r.Cells(4).Value}) Is Nothing Select r.Cells(4)).FirstOrDefault
        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "Unit of Measure")
            DGV.CurrentCell = C
            Return True
        End If


        ' Column 12 is the quantity. Zero passes and only values below zero are rejected.
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso r.Cells(12).Value < 0 Select r.Cells(12)).FirstOrDefault
        If IsNothing(C) = False Then
            MsgBox("You cannot input negative quantity.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppMsg)
            DGV.CurrentCell = C
            Return True
        End If

        'TO ITEM
        DT = GetTable("dorvolio_mt_ite", "var_id", Nothing, _
            New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0)}
        ' The "to" side repeats the same checks on columns 5, 6 and 7: an active item, an active
        ' location, and a to-item and to-unit pair.
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT.Rows.Find(r.Cells(5).Value) Is Nothing Select r.Cells(5)).FirstOrDefault
        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "To Item")
            DGV.CurrentCell = C
            Return True
        End If

        'TO LOCATION
        DT = GetTable("dorvolio_mt_loc", "var_id", Nothing, _
            New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0)}
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT.Rows.Find(r.Cells(6).Value) Is Nothing Select r.Cells(6)).FirstOrDefault
        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "To Location")
            DGV.CurrentCell = C
            Return True
        End If


        'TO ITEM UOM
        DT = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0), DT.Columns(1)}
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso DT.Rows.Find(New Object() {r.Cells(5).Value, r.Cells(7).Value}) Is Nothing Select r.Cells(7)).FirstOrDefault
        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "To Unit of Measure")
            DGV.CurrentCell = C
            Return True
        End If

        'Conversion Type
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso r.Cells(13).Value <> "Small To Big" _
            And r.Cells(13).Value <> "Big To Small" Select r.Cells(13)).FirstOrDefault
        ' A hit means column 13 held text other than "Small To Big" or "Big To Small".
        If IsNothing(C) = False Then
            Loading_Message(MSG_TYPE.Exist, MSG_KEY.Custom, "Conversion Type")
            DGV.CurrentCell = C
            Return True
        End If


        ' The conversion factor in column 14 must be above zero. For example, 0 and -2 stop the
        ' save, while 0.5 passes.
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso r.Cells(14).Value <= 0 Select r.Cells(14)).FirstOrDefault
        If IsNothing(C) = False Then
            MsgBox("You cannot input negative or zero conversion factor.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppMsg)
            DGV.CurrentCell = C
            Return True
        End If

        ' Flags a row that converts an item to itself in the same unit. All four values must
        ' match, so item A in PCS to item A in BOX passes.
        C = (From r As DataGridViewRow In DGV.Rows Where Not r.IsNewRow AndAlso r.Cells(0).Value = r.Cells(5).Value _
                And r.Cells(4).Value = r.Cells(7).Value Select r.Cells(5)).FirstOrDefault
        If IsNothing(C) = False Then
            MsgBox("You cannot convert inventory to the same item.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppMsg)
            DGV.CurrentCell = C
            Return True
        End If


        ' When SysNegative returns True or the action is REPOST, the lines are staged into
        ' Ds.Tables(1) and SysNegativeMsg decides whether to block. The table is cleared first so
        ' only the current grid rows are written.
        If SysNegative() Or Action = "REPOST" Then
            Ds.Tables(1).Rows.Clear()
            Call (From r As DataGridViewRow In DGV.Rows Where r.Cells(7).Value <> "").ToList.ForEach( _
                Sub(r As DataGridViewRow)
                    ' The staging row takes item, location, unit and quantity from grid columns 0,
                    ' 2, 4 and 12. Column 3 of the row is left unset.
                    Dim DR As DataRow = Ds.Tables(1).NewRow
                    DR.Item(0) = r.Cells(0).Value
                    DR.Item(1) = r.Cells(2).Value
                    DR.Item(4) = Val(r.Cells(12).Value)
                    DR.Item(2) = r.Cells(4).Value
                    Ds.Tables(1).Rows.Add(DR)
                End Sub)
            ' The command builder generates the adapter's insert command from its select, which
            ' Update needs to write the new rows.
            Dim Cb = New MySqlCommandBuilder(Da(1))
            Da(1).Update(Ds.Tables(1))


            ' The save is blocked when SysNegativeMsg returns True for this document id and
            ' action.
            If SysNegativeMsg("IC-ICUOM", T_ID.Text.Trim, Action) = True Then
                Return True
            End If
        End If
        Return False
    End Function
    '<summary>INSERT DETAIL DATA</summary>
    Public Sub Insert_Detail(ByVal Num As String)
        'TBL DETAIL
        Ds.Tables(0).Rows.Clear()
        ' Rebuilds the detail lines from scratch. It clears Ds.Tables(0), maps each grid row into
        ' a DataRow, deletes the stored lines for Num, and then inserts the new set, so lines are
        ' replaced, not merged.
        Dim Row As Integer = CInt(Aggregate r As DataGridViewRow In DGV.Rows Into Max(Val(r.Cells(0).Value)))
        ' Empty cells go to the table as NULL, since a DataRow takes no Nothing.
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow).SelectMany(Function(f) f.Cells.Cast(Of DataGridViewCell)).Where(Function(c) c.Value Is Nothing).ToList.ForEach(Sub(c) c.Value = DBNull.Value)
        Call (From r As DataGridViewRow In DGV.Rows Where r.Cells(1).Value <> "").ToList.ForEach( _
            Sub(r As DataGridViewRow)
                With r
                    Dim DR As DataRow = Ds.Tables(0).NewRow
                    ' Num ties every line to its header and is also the key used by the delete
                    ' below.
                    DR.Item(0) = Num
                    DR.Item(1) = .Cells(0).Value
                    DR.Item(2) = .Cells(1).Value
                    DR.Item(3) = .Cells(2).Value
                    DR.Item(4) = .Cells(3).Value
                    ' Unit columns 4 and 7 pass through NullOK. Numeric columns 12 and 14 go
                    ' through Val, so non-numeric text is stored as 0.
                    DR.Item(5) = NullOK(.Cells(4).Value)
                    DR.Item(6) = Val(.Cells(12).Value)
                    DR.Item(7) = .Cells(5).Value
                    DR.Item(8) = .Cells(6).Value
                    DR.Item(9) = NullOK(.Cells(7).Value)
                    DR.Item(10) = .Cells(13).Value
                    DR.Item(11) = Val(.Cells(14).Value)
                    DR.Item(12) = .Cells(8).Value : DR.Item(13) = .Cells(11).Value : DR.Item(14) = .Cells(15).Value : DR.Item(15) = .Cells(16).Value : DR.Item(16) = .Cells(9).Value : DR.Item(17) = .Cells(10).Value
                    ' M_TRANSACTION_KEY is incremented before each use. Starting at 10, three
                    ' lines get keys 11, 12 and 13.
                    M_TRANSACTION_KEY += 1
                    DR.Item(20) = M_TRANSACTION_KEY
                    Ds.Tables(0).Rows.Add(DR)
                End With
            End Sub)
        ' Old lines are deleted before Update so the rebuilt set does not sit alongside them.
        DeleteTable("dorvolio_ic_icuom_det", "var_id", "=", Num)
        Dim Cb = New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    '<summary>LOADING PAGINATION</summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' Nothing is loaded, and the grid and menu are left as they are, unless the id exists in
        ' the header table.
        If Exist("dorvolio_ic_icuom", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) = True Then
            Dim Dt As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", _
                                            "P1", "IC-ICUOM", _
                                            "P2", Type, _
                                            "P3", Num)
            DGV.Rows.Clear()
            Dt.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach( _
                Sub(Dr As DataRow)
                    ' Each result row's ItemArray is added in order, so the procedure's column
                    ' order must match the grid's column order.
                    DGV.Rows.Add(Dr.ItemArray)
                End Sub)
            With Me
                .M_SAVE.Tag = "SAVE"
                .BTN_GRID.Visible = False
                ' After the grid is filled, the menu state is rebuilt from the status label, and
                ' attachments are tied to the folder path plus the document id.
                .Enable(True)
                .MyStatus()
                MyAttachFile("IC_ICUOM\" & .T_ID.Text.Trim, .L_STATUS.Text.Trim, .M_ATTACH)
            End With
        End If
    End Sub
    '<summary>ENABLED/DISABLED STATUS</summary>
    Public Sub MyStatus()
        ' Everything is disabled first, so any status other than OPEN or POSTED leaves all of
        ' these items off.
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, _
                 M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_ATTACH, _
                   M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                ' A posted document cannot be saved or deleted. It gains M_ACTION_2 and M_VIEW,
                ' and the action item is relabelled for reposting.
                EnableCtrl(True, M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    '<summary>LOAD DEFAULT UOM & PRICE</summary>
    Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        ' Index 0 is the first field of the procedure's first result table, or "" if that table is
        ' empty. Index 1 is the first field of the second table, or 0 if it is empty. The currency
        ' from T_CUR goes in as P6.
        Dim MyLst As New List(Of Object)
        Dim Dt As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", _
                                         "P1", "IC-ICUOM", _
                                         "P2", "", _
                                         "P3", P3, _
                                         "P4", P4, _
                                         "P5", "", _
                                         "P6", T_CUR.Text.Trim)
        If Dt.Tables(0).Rows.Count > 0 Then
            MyLst.Add(Dt.Tables(0)(0)(0))
        Else
            MyLst.Add("")
        End If
        If Dt.Tables(1).Rows.Count > 0 Then
            MyLst.Add(Dt.Tables(1)(0)(0))
        Else
            MyLst.Add(0)
        End If
        Return MyLst
    End Function
    '<summary>CONVERT ERROR MESSAGE DATAGRIDVIEW TO NOTHING</summary>
    Public Sub DGV_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGV.DataError
        ' Handling DataError stops the grid from showing its default error dialog. Bad values are
        ' left for the save checks.
        e.Exception.Data.Clear()
    End Sub
End Class
