Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

#Region "User Defined Function"

    ''' <summary>
    ''' Returns True to block the save and False when every check passes. It stops at the first
    ''' failed check, shows a message and moves focus to the offending cell, so the order of the
    ''' checks decides which error the user sees first.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        Dim Dt As DataTable
        If InvalidComboBox(C_TYPE, "Type") Then
            Return True
        End If

        ' The header class is checked against active classes only when SysClass returns True for
        ' it.
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                Return True
            End If
        End If

        If InvalidLineNumber(DGV) Then
            Return True
        End If

        DGV.EndEdit()
        DGV.Select()
        ' Commit any pending cell edit first so the queries below read what the user typed, not
        ' the last committed value.
        Dim ItemID() As String = (From DRow As DataGridViewRow In DGV.Rows _
                                  Where Not DRow.IsNewRow _
                                  Select CStr(DRow.Cells("Footer_Item").Value)).ToArray

        ' Lot flag per active item, keyed by item id. COALESCE turns a null flag into 0, so such
        ' items do not require a lot.
        Dt = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", , {"tin_inactive", "=", 0, "AND", "var_id", "IN", ItemID})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Dim Row As DataGridViewCell
        ' The first line with no lot whose item has a nonzero lot flag.
        Row = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(DRow.Cells("Footer_Lot").Value) _
               AndAlso CBool(Dt.Rows.Find(DRow.Cells("Footer_Item").Value)(1)) = True _
               Select DRow.Cells("Footer_Lot")).FirstOrDefault

        If Not IsNothing(Row) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Item")
            DGV.CurrentCell = Row
            Return True
        End If

        If System_EnableLotNumber Then
            Dim DtLot As DataTable
            DtLot = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", , {"COALESCE(int_lotid, 0)", "<>", "0", "AND", "var_itemid", "IN", ItemID}, , "var_itemid, var_locid, COALESCE(int_lotid, 0)")
            DtLot.PrimaryKey = {DtLot.Columns(0), DtLot.Columns(1), DtLot.Columns(2)}

            ' With lot numbers enabled, every line needs a lot, whatever its item's flag.
            Row = (From DRow As DataGridViewRow In DGV.Rows _
                   Where Not DRow.IsNewRow _
                   AndAlso IsNothing(DRow.Cells("Footer_Lot").Value) _
                   Select DRow.Cells("Footer_Lot")) _
                  .FirstOrDefault

            If Not IsNothing(Row) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Lot Number")
                DGV.CurrentCell = Row
                Return True
            End If
        End If

        Row = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(DRow.Cells("Footer_TP").Value) _
               Select DRow.Cells("Footer_TP")) _
              .FirstOrDefault

        If Not IsNothing(Row) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Usage Type")
            DGV.CurrentCell = Row
            Return True
        End If

        Dt = GetTable("dorvolio_mt_loc", "var_id", , {"tin_inactive", "=", 0})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Row = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Footer_Loc").Value)) _
               Select DRow.Cells("Footer_Loc")) _
              .FirstOrDefault

        If Not IsNothing(Row) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Location")

            DGV.CurrentCell = Row
            Return True
        End If

        Dt = GetTable("dorvolio_mt_cla", "var_id", , {"tin_inactive", "=", 0})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Row = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Footer_Class").Value)) _
               Select DRow.Cells("Footer_Class")) _
              .FirstOrDefault

        If Not IsNothing(Row) Then
            ' An unmatched class only blocks the save when SysClass returns True for the cell
            ' value.
            If SysClass(NullOK(Row.Value)) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Class")

                DGV.CurrentCell = Row
                Return True
            End If
        End If

        Dt = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
        Dt.PrimaryKey = {Dt.Columns(0), Dt.Columns(1)}

        ' The unit must be defined for that same item, so the key is the pair (item, unit).
        Row = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find({DRow.Cells("Footer_Item").Value, DRow.Cells("Footer_UOM").Value})) _
               Select DRow.Cells("Footer_UOM")) _
              .FirstOrDefault

        If Not IsNothing(Row) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Unit of Measure")

            DGV.CurrentCell = Row
            Return True
        End If

        ' Only values below zero are rejected, so zero passes. CInt of an empty cell gives 0, so a
        ' blank quantity also passes.
        Row = (From DRow As DataGridViewRow In DGV.Rows _
                           Where Not DRow.IsNewRow _
                           AndAlso CInt(DRow.Cells("Footer_Quantity").Value) < 0 _
                           Select DRow.Cells("Footer_Quantity")).FirstOrDefault

        If Not IsNothing(Row) Then
            MsgBox("You cannot input negative quantity.", MsgBoxStyle.Exclamation, AppMsg)
            DGV.CurrentCell = Row

            Return True
        End If

        Dt = GetTable("dorvolio_mt_acc", "var_id", , {"tin_inactive", "=", 0})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Row = (From DRow As DataGridViewRow In DGV.Rows _
               Where Not DRow.IsNewRow _
               AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Footer_Acc").Value)) _
               Select DRow.Cells("Footer_Acc")) _
              .FirstOrDefault

        If Not IsNothing(Row) Then
            ' As with class, an unmatched account only blocks the save when SysClass returns True
            ' for it.
            If SysClass(NullOK(Row.Value)) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Account")

                DGV.CurrentCell = Row
                Return True
            End If
        End If

        ' Lines marked "apply to item" get three more checks: an active item, an active additional
        ' cost, and a batch that still holds stock.
        Dim DR As List(Of DataGridViewRow) = (From DRow As DataGridViewRow In DGV.Rows _
            Where Not DRow.IsNewRow _
            AndAlso CBool(DRow.Cells("Footer_App_Item").Value) = True _
            Select DRow).ToList

        If DR.Count > 0 Then
            Dt = GetTable("dorvolio_mt_ite", "var_id", , {"tin_inactive", "=", 0})
            Dt.PrimaryKey = {Dt.Columns(0)}

            Row = (From DRow As DataGridViewRow In DR _
                    Where IsNothing(Dt.Rows.Find(DRow.Cells("Footer_Item").Value)) _
                    Select DRow.Cells("Footer_Item")) _
                  .FirstOrDefault

            If Not IsNothing(Row) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Apply to Item")

                DGV.CurrentCell = Row
                Return True
            End If

            Dt = GetTable("dorvolio_sys_add_cost", "var_id", , {"tin_inactive", "=", 0})
            Dt.PrimaryKey = {Dt.Columns(0)}

            Row = (From DRow As DataGridViewRow In DR _
                    Where IsNothing(Dt.Rows.Find(DRow.Cells("Footer_Add").Value)) _
                    Select DRow.Cells("Footer_Add")) _
                  .FirstOrDefault

            If Not IsNothing(Row) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Apply to Additional Costing")

                DGV.CurrentCell = Row
                Return True
            End If

            Dim ItemIDinBatch() As Object = (From DRow As DataGridViewRow In DGV.Rows _
                                            Where Not DRow.IsNewRow _
                                            Select DRow.Cells("Footer_Item").Value).ToArray

            ' Only batches with a quantity above zero count, so a batch that is used up fails. The
            ' key is (location, item, batch).
            Dt = GetTable("dorvolio_sl_ic_batch", "var_locid, var_itemid, COALESCE(int_batchno, '')", , {"dou_qty", ">", 0, "AND", "var_itemid", "IN", ItemIDinBatch})
            Dt.PrimaryKey = {Dt.Columns(0), Dt.Columns(1), Dt.Columns(2)}

            Row = (From DRow As DataGridViewRow In DR _
                    Where IsNothing(Dt.Rows.Find({DRow.Cells("Footer_Loc").Value, DRow.Cells("Footer_Item").Value, DRow.Cells("Footer_Batch").Value})) _
                    Select DRow.Cells("Footer_Batch")) _
                  .FirstOrDefault

            If Not IsNothing(Row) Then
                Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Batch No")

                DGV.CurrentCell = Row
                Return True
            End If
        End If

        ' REPOST always runs the negative stock check. Otherwise it runs only when SysNegative is
        ' on.
        If SysNegative() = True Or Action = "REPOST" Then
            ' The grid rows' DataRows (held in Tag) are written through Da(1) before
            ' SysNegativeMsg runs, so that check sees this document's lines. The job checks below
            ' run only after this write.
            Ds.Tables(1).Rows.Clear()
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow AndAlso f.Tag IsNot Nothing).ToList.ForEach(Sub(f) Ds.Tables(1).ImportRow(CType(f.Tag, DataRow)))

            ' The command builder generates the insert, update and delete commands that
            ' Da(1).Update needs.
            Dim Cb As New MySqlCommandBuilder(Da(1))
            Da(1).Update(Ds.Tables(1))
            If SysNegativeMsg("IC-IU", T_ID.Text.Trim, Action) Then
                Return True
            End If
        End If

        Dt = GetTable("dorvolio_jc_job T1", "T1.var_id", , {"T1.var_status", "<>", "Deleted"})
        Dt.PrimaryKey = {Dt.Columns(0)}

        Row = (From DRow As DataGridViewRow In DGV.Rows _
            Where Not DRow.IsNewRow _
            AndAlso IsNothing(Dt.Rows.Find(DRow.Cells("Footer_Job").Value)) _
            Select DRow.Cells("Footer_Job")) _
              .FirstOrDefault

        If Not IsNothing(Row) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Job")

            DGV.CurrentCell = Row
            Return True
        End If

        ' Only Item and Text planning lines count. A line matches on (job, task, planning line).
        Dt = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", , {"T1.var_type", "IN", {"Item", "Text"}.ToArray})
        Dt.PrimaryKey = {Dt.Columns(0), Dt.Columns(1), Dt.Columns(2)}

        Row = (From DRow As DataGridViewRow In DGV.Rows _
            Where Not DRow.IsNewRow _
            AndAlso IsNothing(Dt.Rows.Find({DRow.Cells("Footer_Job").Value, DRow.Cells("Footer_Task").Value, DRow.Cells("Footer_Line").Value})) _
            Select DRow.Cells("Footer_Line")) _
              .FirstOrDefault

        If Not IsNothing(Row) Then
            Loading_Message(MSG_TYPE.Invalid, MSG_KEY.Blank, "Job Planning Line")

            DGV.CurrentCell = Row
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Replaces every stored detail line of document Num with the current grid rows.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        ' Numbering starts above the highest Footer_ID in the grid. For example, with a highest ID
        ' of 5 and three lines, the lines get 6, 7 and 8. Empty IDs count as 0, so a fresh grid
        ' starts at 1.
        Dim Cnt As Integer = CInt(DGV.Rows.Cast(Of DataGridViewRow).Max(Function(DRow) DRow.Cells("Footer_ID").Value))

        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow).ToList.ForEach( _
            Sub(r)
                Cnt += 1
                ' Each column index must match the column order of the table behind Da(0).
                Dim Dr As DataRow = Ds.Tables(0).NewRow
                Dr(0) = Num
                Dr(1) = Cnt
                Dr(2) = r.Cells("Footer_Item").Value
                Dr(3) = r.Cells("Footer_UOM").Value
                Dr(4) = r.Cells("Footer_Batch").Value
                Dr(5) = r.Cells("Footer_Location").Value
                Dr(6) = r.Cells("Footer_Loc").Value
                Dr(7) = r.Cells("Footer_Local").Value
                Dr(8) = r.Cells("Footer_Tracking").Value
                Dr(9) = r.Cells("Footer_Qty").Value
                Dr(10) = r.Cells("Footer_Quantity").Value
                Dr(11) = r.Cells("Footer_TP").Value
                Dr(12) = r.Cells("Footer_Class").Value
                Dr(13) = r.Cells("Footer_Acc").Value
                Dr(14) = r.Cells("Footer_Remark").Value
                Dr(15) = r.Cells("Footer_Sign").Value
                Dr(16) = r.Cells("Footer_Cur").Value
                Dr(17) = r.Cells("Footer_Cost").Value
                Dr(18) = r.Cells("Footer_Sub").Value
                Dr(19) = r.Cells("Footer_Additional").Value

                ' An unset apply-to-item flag is stored as 0 rather than null.
                Dr(20) = IIf(r.Cells("Footer_App_Item").Value Is Nothing, 0, r.Cells("Footer_App_Item").Value)
                Dr(21) = r.Cells("Footer_Add").Value
                Dr(22) = r.Cells("Footer_App_Cost").Value
                Dr(23) = r.Cells("Footer_Value").Value
                Dr(24) = r.Cells("Footer_Lot").Value
                Dr(25) = r.Cells("Footer_Job").Value
                Dr(26) = r.Cells("Footer_Task").Value
                Dr(27) = r.Cells("Footer_Line").Value
                Ds.Tables(0).Rows.Add(Dr)
            End Sub)

        ' The old lines are deleted before the update, which then inserts the rebuilt rows.
        ' Swapping these two steps would delete the lines just written.
        DeleteTable("dorvolio_ic_iu_det", "var_id", "=", Num)

        Dim Cb As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

    End Sub

#End Region

End Class
