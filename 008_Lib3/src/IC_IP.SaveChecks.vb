' Validates the form's two grids before a save: DGV1 holds the component lines on the first tab
' and DGV2 the production lines on the second. It returns True to stop the save and False to let
' it go on. Each check loads a lookup DataTable with a primary key and finds the first grid row
' whose value fails against it. On a failure it shows a message, switches TC to that tab and makes
' the bad cell current. Checks run in a fixed order and the first failure ends the function, so
' one error is reported per attempt. When all pass and SysNegative is true or the action is
' REPOST, the grid lines are written through Da(1) before SysNegativeMsg has the last word.
Imports System.Windows
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

#Region "Function"

#Region "Permission"

    ''' <summary>
    ''' Returns True when any check fails and False when saving may continue. Type is not read here,
    ''' and Action matters only when it equals "REPOST".
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        If InvalidComboBox(C_TYPE, "Type") Then Return True
        ' The header class is only looked up when SysClass is true for its text. It must then be
        ' an active id in dorvolio_mt_cla.
        If SysClass(T_CLA.Text.Trim) Then If InvalidTextBoxDatabase(T_CLA, "Class", "dorvolio_mt_cla", "var_id", {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If InvalidLineNumber(DGV1) Then Return True
        If InvalidLineNumber(DGV2) Then Return True

        ' EndEdit commits a value still being typed into a cell, and Select moves focus to the
        ' grid. Without this, the row queries below would read the old value of the cell in edit.
        DGV1.EndEdit()
        DGV1.Select()
        DGV2.EndEdit()
        DGV2.Select()

        Dim Table As DataTable = Nothing
        Dim Cell As DataGridViewCell = Nothing
        ' A row counts as filled only when column 0, the line type, has a value, so rows with an
        ' empty column 0 are left out of Row1 and Row2.
        Dim Row1 As List(Of DataGridViewRow) = (From Row As DataGridViewRow In DGV1.Rows Where Row.Cells(0).Value IsNot Nothing Select Row).ToList
        Dim Row2 As List(Of DataGridViewRow) = (From Row As DataGridViewRow In DGV2.Rows Where Row.Cells(0).Value IsNot Nothing Select Row).ToList
        ' With both grids empty, none of the lookup tables in this block are loaded and all of
        ' these checks are skipped.
        If Row1.Count > 0 Or Row2.Count > 0 Then
            ' A started row with no type is missing from Row1 and Row2, so every later check would
            ' pass over it. It is stopped here first.
            Cell = (From Row As DataGridViewRow In DGV1.Rows Where Not Row.IsNewRow AndAlso Row.Cells(0).Value Is Nothing Select Row.Cells(0)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Type")
                TC.SelectedIndex = 0
                DGV1.CurrentCell = Cell
                Return True
            End If
            Cell = (From Row As DataGridViewRow In DGV2.Rows Where Not Row.IsNewRow AndAlso Row.Cells(0).Value Is Nothing Select Row.Cells(0)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Type")
                TC.SelectedIndex = 1
                DGV2.CurrentCell = Cell
                Return True
            End If
            ' Active items with their lot flag, where a null tin_lot reads as 0. The primary key
            ' on var_id lets rows be found by item id.
            Table = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", , {"tin_inactive", "=", 0})
            With Table
                .PrimaryKey = {Table.Columns(0)}
            End With
            ' Only rows typed "Item" are tested against the item table, and the cell shown on
            ' failure is column 1.
            Cell = (From Row As DataGridViewRow In Row1 Where NullOK(Row.Cells(0).Value) = "Item" AndAlso InvalidLineCode(Table, Row.Cells(1).Value, False) Select Row.Cells(1)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Item in Component Table")
                TC.SelectedIndex = 0
                DGV1.CurrentCell = Cell
                Return True
            End If
            If System_EnableLotNumber Then
                ' Distinct item, location and lot combinations that have a nonzero lot id. The key
                ' spans all three columns to match the three values passed for each row below.
                Dim Table_Lot As DataTable = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", , {"COALESCE(int_lotid, 0)", "<>", "0"}, , "var_itemid, var_locid, COALESCE(int_lotid, 0)")
                With Table_Lot
                    .PrimaryKey = {Table_Lot.Columns(0), Table_Lot.Columns(1), Table_Lot.Columns(2)}
                End With
                ' For Item component rows the lot key is built from column 1 for the item, column 2 for
                ' the location and column 13 (Lot) for the lot, and the error points at column 16
                ' (Lot Number).
                Cell = (From Row As DataGridViewRow In Row1 Where NullOK(Row.Cells(0).Value) = "Item" AndAlso InvalidLineCode(Table_Lot, {Row.Cells(1).Value, Row.Cells(2).Value, Row.Cells(13).Value}, False) Select Row.Cells(16)).FirstOrDefault
                If Not IsNothing(Cell) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Lot Number")
                    TC.SelectedIndex = 0
                    DGV1.CurrentCell = Cell
                    Return True
                End If
            End If

            Cell = (From Row As DataGridViewRow In Row2 Where NullOK(Row.Cells(0).Value) = "Item" AndAlso InvalidLineCode(Table, Row.Cells(1).Value, False) Select Row.Cells(1)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Item in Production Table")
                TC.SelectedIndex = 1
                DGV2.CurrentCell = Cell
                Return True
            End If
            If System_EnableLotNumber Then
                ' Every production row is passed to InvalidLineCode here, not only Item rows,
                ' using the item table with True as the last argument. On failure the current cell
                ' is column 4.
                Cell = (From Row As DataGridViewRow In Row2 Where InvalidLineCode(Table, Row.Cells(1).Value, True) Select Row.Cells(4)).FirstOrDefault
                If Not IsNothing(Cell) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Lot Number")
                    TC.SelectedIndex = 1
                    DGV2.CurrentCell = Cell
                    Return True
                End If
            End If
            ' Active location ids. Column 2 of Item rows in both grids must be one of them.
            Table = GetTable("dorvolio_mt_loc", "var_id", , {"tin_inactive", "=", 0})
            With Table
                .PrimaryKey = {Table.Columns(0)}
            End With
            Cell = (From Row As DataGridViewRow In Row1 Where NullOK(Row.Cells(0).Value) = "Item" AndAlso InvalidLineCode(Table, Row.Cells(2).Value, False) Select Row.Cells(2)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Location in Component Table")
                TC.SelectedIndex = 0
                DGV1.CurrentCell = Cell
                Return True
            End If
            Cell = (From Row As DataGridViewRow In Row2 Where NullOK(Row.Cells(0).Value) = "Item" AndAlso InvalidLineCode(Table, Row.Cells(2).Value, False) Select Row.Cells(2)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Location Production Table")
                TC.SelectedIndex = 1
                DGV2.CurrentCell = Cell
                Return True
            End If
            ' Only the first row whose column 6 class fails the lookup is taken. It stops the save
            ' only when SysClass is true for that class. If SysClass is false for it, this check
            ' passes without looking at later rows.
            Table = GetTable("dorvolio_mt_cla", "var_id", , {"tin_inactive", "=", 0})
            With Table
                .PrimaryKey = {Table.Columns(0)}
            End With
            Cell = (From Row As DataGridViewRow In Row1 Where InvalidLineCode(Table, Row.Cells(6).Value, False) Select Row.Cells(6)).FirstOrDefault
            If Not IsNothing(Cell) Then
                If SysClass(NullOK(Cell.Value)) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Class in Component")
                    TC.SelectedIndex = 0
                    DGV1.CurrentCell = Cell
                    Return True
                End If
            End If
            Cell = (From Row As DataGridViewRow In Row2 Where InvalidLineCode(Table, Row.Cells(6).Value, False) Select Row.Cells(6)).FirstOrDefault
            If Not IsNothing(Cell) Then
                If SysClass(NullOK(Cell.Value)) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Class in Component")
                    TC.SelectedIndex = 1
                    DGV2.CurrentCell = Cell
                    Return True
                End If
            End If
            ' Unit rows are keyed by item and unit together, so a unit that exists only for
            ' another item still fails. For example, item A with a unit listed only under item B
            ' fails.
            Table = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
            With Table
                .PrimaryKey = {Table.Columns(0), Table.Columns(1)}
            End With
            Cell = (From Row As DataGridViewRow In Row1 Where NullOK(Row.Cells(0).Value) = "Item" AndAlso InvalidLineCode(Table, {Row.Cells(1).Value, Row.Cells(3).Value}, False) Select Row.Cells(3)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Unit of Measure in Component Table")
                TC.SelectedIndex = 0
                DGV1.CurrentCell = Cell
                Return True
            End If
            Cell = (From Row As DataGridViewRow In Row2 Where NullOK(Row.Cells(0).Value) = "Item" AndAlso InvalidLineCode(Table, {Row.Cells(1).Value, Row.Cells(3).Value}, False) Select Row.Cells(3)).FirstOrDefault
            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Unit of Measure in Component Table")
                TC.SelectedIndex = 1
                DGV2.CurrentCell = Cell
                Return True
            End If
            ' CDbl turns an empty cell into 0, so a blank quantity passes and only values below
            ' zero are caught. Column 4 is checked in DGV1 and column 8 in DGV2.
            Cell = (From Row As DataGridViewRow In Row1 Where CDbl(Row.Cells(4).Value) < 0 Select Row.Cells(4)).FirstOrDefault
            If Not IsNothing(Cell) Then
                MsgBox("You cannot input negative quantity.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedIndex = 0
                DGV1.CurrentCell = Cell
                Return True
            End If
            Cell = (From Row As DataGridViewRow In Row2 Where CDbl(Row.Cells(8).Value) < 0 Select Row.Cells(8)).FirstOrDefault
            If Not IsNothing(Cell) Then
                MsgBox("You cannot input negative quantity.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedIndex = 1
                DGV2.CurrentCell = Cell
                Return True
            End If
        End If
        ' The lists are rebuilt from the grids. The class check runs again here with a separate
        ' message for each table, followed by the account and amount checks.
        Row1 = (From Row As DataGridViewRow In DGV1.Rows Where Row.Cells(0).Value IsNot Nothing Select Row).ToList
        Row2 = (From Row As DataGridViewRow In DGV2.Rows Where Row.Cells(0).Value IsNot Nothing Select Row).ToList
        If Row1.Count > 0 Or Row2.Count Then
            Table = GetTable("dorvolio_mt_cla", "var_id", , {"tin_inactive", "=", 0})
            With Table
                .PrimaryKey = {Table.Columns(0)}
            End With
            Cell = (From Row As DataGridViewRow In Row1 Where InvalidLineCode(Table, Row.Cells(6).Value, False) Select Row.Cells(6)).FirstOrDefault
            If Not IsNothing(Cell) Then
                If SysClass(NullOK(Cell.Value)) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Class in Component Table")
                    TC.SelectedIndex = 0
                    DGV1.CurrentCell = Cell
                    Return True
                End If
            End If
            Cell = (From Row As DataGridViewRow In Row2 Where InvalidLineCode(Table, Row.Cells(6).Value, False) Select Row.Cells(6)).FirstOrDefault
            If Not IsNothing(Cell) Then
                If SysClass(NullOK(Cell.Value)) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Class in Production Table")
                    TC.SelectedIndex = 1
                    DGV2.CurrentCell = Cell
                    Return True
                End If
            End If
            ' Active account ids, checked against column 9 of both grids.
            Table = GetTable("dorvolio_mt_acc", "var_id", , {"tin_inactive", "=", 0})
            With Table
                .PrimaryKey = {Table.Columns(0)}
            End With
            ' An account failure stops the save only when SysClass is true for the account value,
            ' the same gate used for classes.
            Cell = (From Row As DataGridViewRow In Row1 Where InvalidLineCode(Table, Row.Cells(9).Value, False) Select Row.Cells(9)).FirstOrDefault
            If Not IsNothing(Cell) Then
                If SysClass(NullOK(Cell.Value)) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Account in Component Table")
                    TC.SelectedIndex = 0
                    DGV1.CurrentCell = Cell
                    Return True
                End If
            End If
            Cell = (From Row As DataGridViewRow In Row2 Where InvalidLineCode(Table, Row.Cells(9).Value, False) Select Row.Cells(9)).FirstOrDefault
            If Not IsNothing(Cell) Then
                If SysClass(NullOK(Cell.Value)) Then
                    Loading_Message(MSG_TYPE.Save, MSG_KEY.Invalid, "Account in Production Table")
                    TC.SelectedIndex = 1
                    DGV2.CurrentCell = Cell
                    Return True
                End If
            End If
            ' Amounts are checked in column 14 of DGV1 and column 15 of DGV2. A blank cell reads
            ' as 0 and passes.
            Cell = (From Row As DataGridViewRow In Row1 Where CDbl(Row.Cells(14).Value) < 0 Select Row.Cells(14)).FirstOrDefault
            If Not IsNothing(Cell) Then
                MsgBox("You cannot input negative amount.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedIndex = 0
                DGV1.CurrentCell = Cell
                Return True
            End If
            Cell = (From Row As DataGridViewRow In Row2 Where CDbl(Row.Cells(15).Value) < 0 Select Row.Cells(15)).FirstOrDefault
            If Not IsNothing(Cell) Then
                MsgBox("You cannot input negative amount.", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedIndex = 1
                DGV2.CurrentCell = Cell
                Return True
            End If
        End If

        ' Calc_Costing_Allocation runs once for each production row with a value in column 11.
        ' Afterwards C_Cost_Allocation must equal exactly 100, so 99.5 and 100.5 both fail.
        Call (From Row As DataGridViewRow In DGV2.Rows Where Row.Cells(11).Value IsNot Nothing).ToList.ForEach(AddressOf Calc_Costing_Allocation)
        If C_Cost_Allocation <> 100 Then
            MsgBox("You have to enter 100% of cost allocation.", MsgBoxStyle.Exclamation, AppMsg)
            TC.SelectedIndex = 1
            ' The current cell moves to column 11 of the first production row, not to a particular
            ' wrong row.
            DGV2.CurrentCell = DGV2.Rows(0).Cells(11)
            Return True
        End If

        ' Ds.Tables(1) is emptied and refilled from the filled rows of both grids, component rows
        ' first. It then mirrors the lines as they stand after validation.
        If SysNegative() Or Action = "REPOST" Then
            Ds.Tables(1).Rows.Clear()
            Call (From Row As DataGridViewRow In DGV1.Rows Where Row.Cells(0).Value IsNot Nothing).ToList.ForEach(AddressOf Record_Component)
            Call (From Row As DataGridViewRow In DGV2.Rows Where Row.Cells(0).Value IsNot Nothing).ToList.ForEach(AddressOf Record_Component)
            With Da(1)
                ' A MySqlCommandBuilder attached to Da(1) generates the insert, update and delete
                ' commands that Update needs. It is not used by name, but removing it would leave
                ' Update without those commands.
                Dim A As New MySqlCommandBuilder(Da(1))
                .Update(Ds.Tables(1))
            End With
            ' SysNegativeMsg receives the form code, the trimmed document id and the action, and
            ' can still stop the save after the table has been written.
            If SysNegativeMsg("IC-IP", T_ID.Text.Trim, Action) Then Return True
        End If

        Return False
    End Function

#End Region

#End Region

End Class
