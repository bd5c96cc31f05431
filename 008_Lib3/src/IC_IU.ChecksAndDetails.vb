' Checks an inventory usage document before it is saved, then stores its grid lines as detail rows
' through a MySQL data adapter. Permission_Save runs its checks in a fixed order and stops at the
' first one that fails. On a failure it shows a message, moves the grid's current cell to the cell
' at fault where there is one, and returns True. Most checks load a reference table with GetTable,
' give it a primary key and look up each grid row's values with Rows.Find. Insert_Detail relies on
' Ds.Tables(0) and Da(0) being prepared elsewhere in the class, and it replaces every stored line
' for the given document number.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

#Region "User Defined Function"

    ''' <summary>
    ''' Returns True when the save must be blocked and False when every check passes; an Action of
    ''' "REPOST" also forces the stock check near the end.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        Dim Dt As DataTable
        If InvalidComboBox(C_TYPE, "Type") Then
            Return True
        End If

        ' The header class is checked against active classes only when SysClass accepts the typed
        ' value.
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                Return True
            End If
        End If

        If InvalidLineNumber(DGV) Then
            Return True
        End If

        ' EndEdit commits the cell still being edited, so the queries below read its value and not
        ' the value it had before the edit.
        DGV.EndEdit()
        DGV.Select()
        ' Item IDs of all real rows, used as the IN list for the item and lot queries that follow.
        Dim ItemID() As String = (From DRow As DataGridViewRow In DGV.Rows _
                                  Where Not DRow.IsNewRow _
                                  Select CStr(DRow.Cells("Item Id").Value)).ToArray

        ' Keying on the item ID lets each grid row find its item's lot flag (column 1) with
        ' Rows.Find.
        Dt = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", , {"tin_inactive", "=", 0, "AND", "var_id", "IN", ItemID})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Dim Cell As DataGridViewCell
        ' Picks the first row whose item is lot-tracked but has an empty Lot cell.
        Cell = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(DRow.Cells("Lot").Value) _
               AndAlso CBool(Dt.Rows.Find(DRow.Cells("Item Id").Value)(1)) = True _
               Select DRow.Cells("Lot")).FirstOrDefault

        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Item")
            DGV.CurrentCell = Cell
            Return True
        End If

        ' With lot numbers on system-wide, an empty Lot cell on any row blocks the save, whatever
        ' the item's flag.
        If System_EnableLotNumber Then
            Dim DtLot As DataTable
            DtLot = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", , {"COALESCE(int_lotid, 0)", "<>", "0", "AND", "var_itemid", "IN", ItemID}, , "var_itemid, var_locid, COALESCE(int_lotid, 0)")
            DtLot.PrimaryKey = {DtLot.Columns(0), DtLot.Columns(1), DtLot.Columns(2)}

            Cell = (From DRow As DataGridViewRow In DGV.Rows _
                   Where Not DRow.IsNewRow _
                   AndAlso IsNothing(DRow.Cells("Lot").Value) _
                   Select DRow.Cells("Lot")) _
                  .FirstOrDefault

            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Lot Number")
                DGV.CurrentCell = Cell
                Return True
            End If
        End If

        Cell = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(DRow.Cells("Usage Type").Value) _
               Select DRow.Cells("Usage Type")) _
              .FirstOrDefault

        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Usage Type")
            DGV.CurrentCell = Cell
            Return True
        End If

        Dt = GetTable("dorvolio_mt_loc", "var_id", , {"tin_inactive", "=", 0})
        Dt.PrimaryKey = {Dt.Columns(0)}

        ' Find returns Nothing for an ID that is not an active location, and the same happens for
        ' an empty cell, so both fail here.
        Cell = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Location Id").Value)) _
               Select DRow.Cells("Location Id")) _
              .FirstOrDefault

        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Location")

            DGV.CurrentCell = Cell
            Return True
        End If

        Dt = GetTable("dorvolio_mt_cla", "var_id", , {"tin_inactive", "=", 0})
        Dt.PrimaryKey = {Dt.Columns(0)}

        ' An unknown class only fails the row when SysClass also accepts that row's class value.
        Cell = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Class Id").Value)) _
               AndAlso SysClass(NullOK(DRow.Cells("Class Id").Value)) _
               Select DRow.Cells("Class Id")) _
              .FirstOrDefault

        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Class")

            DGV.CurrentCell = Cell
            Return True
        End If

        Dt = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
        Dt.PrimaryKey = {Dt.Columns(0), Dt.Columns(1)}

        ' The unit must be one defined for that item, so the lookup uses the composite key (item,
        ' uom).
        Cell = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find({DRow.Cells("Item Id").Value, DRow.Cells("Uom Id").Value})) _
               Select DRow.Cells("Uom Id")) _
              .FirstOrDefault

        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Unit of Measure")

            DGV.CurrentCell = Cell
            Return True
        End If

        ' CInt rounds before the comparison, so -0.4 becomes 0 and passes, while -0.6 becomes -1
        ' and is rejected.
        Cell = (From DRow As DataGridViewRow In DGV.Rows _
                           Where Not DRow.IsNewRow _
                           AndAlso CInt(DRow.Cells("Quantity").Value) < 0 _
                           Select DRow.Cells("Quantity")).FirstOrDefault

        If Not IsNothing(Cell) Then
            MsgBox("You cannot input negative quantity.", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = Cell

            Return True
        End If

        Dt = GetTable("dorvolio_mt_acc", "var_id", , {"tin_inactive", "=", 0})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Cell = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Usage Acc. Id").Value)) _
               Select DRow.Cells("Usage Acc. Id")) _
              .FirstOrDefault

        ' An account that is not active blocks the save only when SysClass accepts the cell's
        ' value; otherwise this check lets it through.
        If Not IsNothing(Cell) Then
            If SysClass(NullOK(Cell.Value)) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Account")

                DGV.CurrentCell = Cell
                Return True
            End If
        End If

        ' Rows that apply cost to another item; only these rows go through the apply-to checks
        ' below.
        Dim DR As List(Of DataGridViewRow) = (From DRow As DataGridViewRow In DGV.Rows _
            Where Not DRow.IsNewRow _
            AndAlso NullOK(DRow.Cells("Apply to Item Id").Value) <> "" _
            Select DRow).ToList

        If DR.Count > 0 Then
            Dt = GetTable("dorvolio_mt_ite", "var_id", , {"tin_inactive", "=", 0})
            Dt.PrimaryKey = {Dt.Columns(0)}

            Cell = (From DRow As DataGridViewRow In DR _
                    Where IsNothing(Dt.Rows.Find(DRow.Cells("Apply to Item Id").Value)) _
                    Select DRow.Cells("Apply to Item Id")) _
                  .FirstOrDefault

            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Apply to Item")

                DGV.CurrentCell = Cell
                Return True
            End If

            Dt = GetTable("dorvolio_sys_add_cost", "var_id", , {"tin_inactive", "=", 0})
            Dt.PrimaryKey = {Dt.Columns(0)}

            Cell = (From DRow As DataGridViewRow In DR _
                    Where IsNothing(Dt.Rows.Find(DRow.Cells("Apply to AC Id").Value)) _
                    Select DRow.Cells("Apply to AC Id")) _
                  .FirstOrDefault

            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Apply to Additional Costing")

                DGV.CurrentCell = Cell
                Return True
            End If

            Dim ItemIDinBatch() As Object = (From DRow As DataGridViewRow In DGV.Rows _
                                            Where Not DRow.IsNewRow _
                                            Select DRow.Cells("Apply to Item Id").Value).ToArray

            ' Batches that still hold stock, keyed on (location, item, batch), so each apply-to
            ' row must name a batch with a positive quantity at that location.
            Dt = GetTable("dorvolio_sl_ic_batch", "var_locid, var_itemid, COALESCE(int_batchno, '')", , {"dou_qty", ">", 0, "AND", "var_itemid", "IN", ItemIDinBatch})
            Dt.PrimaryKey = {Dt.Columns(0), Dt.Columns(1), Dt.Columns(2)}

            Cell = (From DRow As DataGridViewRow In DR _
                    Where IsNothing(Dt.Rows.Find({DRow.Cells("Apply to Location Id").Value, DRow.Cells("Apply to Item Id").Value, DRow.Cells("Apply to Batch No").Value})) _
                    Select DRow.Cells("Apply to Batch No")) _
                  .FirstOrDefault

            If Not IsNothing(Cell) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Batch No")

                DGV.CurrentCell = Cell
                Return True
            End If
        End If

        ' Before the stock check, the rows kept in the grid rows' Tags are written through Da(1).
        ' SysNegativeMsg then judges the document against that data, and a True result blocks the
        ' save. Rows without a Tag are not written.
        If SysNegative() = True Or Action = "REPOST" Then
            ' Clearing the table first means the update sends only rows imported from the current
            ' grid.
            Ds.Tables(1).Rows.Clear()
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow AndAlso f.Tag IsNot Nothing).ToList.ForEach(Sub(f) Ds.Tables(1).ImportRow(CType(f.Tag, DataRow)))

            ' The command builder supplies the insert, update and delete commands that
            ' Da(1).Update needs.
            Dim Cb As New MySqlCommandBuilder(Da(1))
            Da(1).Update(Ds.Tables(1))
            If SysNegativeMsg("IC-IU", T_ID.Text.Trim, Action) Then
                Return True
            End If
        End If

        ' Job numbers are optional, but a job that is given must exist and must not have the
        ' status Deleted.
        Dt = GetTable("dorvolio_jc_job T1", "T1.var_id", , {"T1.var_status", "<>", "Deleted"})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Cell = (From DRow As DataGridViewRow In DGV.Rows _
            Where Not DRow.IsNewRow AndAlso NullOK(DRow.Cells("Job No.").Value) <> "" _
            AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Job No.").Value)) _
            Select DRow.Cells("Job No.")) _
              .FirstOrDefault

        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Job")

            DGV.CurrentCell = Cell
            Return True
        End If

        ' Planning lines are matched on (job, task, line), and only lines of type Item or Text
        ' count.
        Dt = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", , {"T1.var_type", "IN", {"Item", "Text"}.ToArray})
        Dt.PrimaryKey = {Dt.Columns(0), Dt.Columns(1), Dt.Columns(2)}

        Cell = (From DRow As DataGridViewRow In DGV.Rows _
            Where Not DRow.IsNewRow AndAlso NullOK(DRow.Cells("Job Planning Line No.").Value) <> "" _
            AndAlso IsNothing(Dt.Rows.Find({DRow.Cells("Job No.").Value, DRow.Cells("Job Task No.").Value, DRow.Cells("Job Planning Line No.").Value})) _
            Select DRow.Cells("Job Planning Line No.")) _
              .FirstOrDefault

        If Not IsNothing(Cell) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Job Planning Line")

            DGV.CurrentCell = Cell
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the detail rows for document Num from the grid and stores them. The caller is
    ''' expected to run Permission_Save first, because no check is repeated here.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        ' Clearing the table means only rows built from the grid are sent to the database.
        Ds.Tables(0).Rows.Clear()
        ' Numbering starts above the highest Line in the grid. For example, with a highest ID
        ' of 5 and three lines, the lines get 6, 7 and 8. Empty IDs count as 0, so a fresh grid
        ' starts at 1.
        Dim Cnt As Integer = CInt(DGV.Rows.Cast(Of DataGridViewRow).Max(Function(DRow) DRow.Cells("Line").Value))
        ' Empty cells go to the table as NULL, since a DataRow takes no Nothing.
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow).SelectMany(Function(f) f.Cells.Cast(Of DataGridViewCell)).Where(Function(c) c.Value Is Nothing).ToList.ForEach(Sub(c) c.Value = DBNull.Value)

        ' Each real grid row becomes one DataRow. Column positions must match the order of the
        ' columns in Ds.Tables(0), so a new column there means shifting these indexes.
        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow).ToList.ForEach( _
            Sub(r)
                ' Cnt goes up before each row, so numbering continues from the highest Line found
                ' above.
                Cnt += 1
                Dim Dr As DataRow = Ds.Tables(0).NewRow
                Dr(0) = Num
                Dr(1) = Cnt
                Dr(2) = r.Cells("Item Id").Value
                Dr(3) = r.Cells("Uom Id").Value
                Dr(4) = r.Cells("Apply to Batch No").Value
                Dr(5) = r.Cells("Location Id").Value
                Dr(6) = r.Cells("Location Id").Value
                Dr(7) = r.Cells("Apply to Location Id").Value
                Dr(8) = r.Cells("Lot Number").Value
                Dr(9) = r.Cells("Quantity").Value
                Dr(10) = r.Cells("Quantity").Value
                Dr(11) = r.Cells("Usage Type").Value
                Dr(12) = r.Cells("Class Id").Value
                Dr(13) = r.Cells("Usage Acc. Id").Value
                Dr(14) = r.Cells("Description").Value
                Dr(15) = r.Cells("Item Name").Value
                Dr(16) = r.Cells("Currency").Value
                Dr(17) = r.Cells("Unit Cost").Value
                Dr(18) = r.Cells("Amount").Value
                Dr(19) = r.Cells("Apply to AC Name").Value

                Dr(20) = IIf(r.Cells("Apply to Item Id").Value Is Nothing, 0, r.Cells("Apply to Item Id").Value)
                Dr(21) = r.Cells("Apply to AC Id").Value
                Dr(22) = r.Cells("Apply to Item Name").Value
                Dr(23) = r.Cells("Usage Acc. Name").Value
                Dr(24) = r.Cells("Lot").Value
                Dr(25) = r.Cells("Job No.").Value
                Dr(26) = r.Cells("Job Task No.").Value
                Dr(27) = r.Cells("Job Planning Line No.").Value
                Ds.Tables(0).Rows.Add(Dr)
            End Sub)

        ' All stored lines for the document are deleted first. The rows just built are all in the
        ' Added state, so the update below only inserts them and never has to match existing rows.
        DeleteTable("dorvolio_ic_iu_det", "var_id", "=", Num)

        ' The command builder generates the insert command from Da(0)'s select so that Update can
        ' write the new rows.
        Dim Cb As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

    End Sub

#End Region

End Class
