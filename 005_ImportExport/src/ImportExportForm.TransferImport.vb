Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "ADJUSTMENT"
#Region "IMPORT"
    Public Sub ImportTransfers()
        Dim updater As EntryFilters.ProgressUpdater = Nothing
        Try
            Dim f As New EntryFilters
            f.ImportForm = Me
            f.TargetSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' The header table is keyed on two columns so that Find({var_id, "Open"}) below
            ' matches only entries whose second key column is "Open".
            f.TargetSet.Tables(0).PrimaryKey = {f.TargetSet.Tables(0).Columns(0), f.TargetSet.Tables(0).Columns(1)}
            f.TargetSet.Tables(1).PrimaryKey = {f.TargetSet.Tables(1).Columns(0)}
            f.TargetSet.Tables(2).PrimaryKey = {f.TargetSet.Tables(2).Columns(0)}
            f.TargetSet.Tables(3).PrimaryKey = {f.TargetSet.Tables(3).Columns(0)}
            f.TargetSet.Tables(4).PrimaryKey = {f.TargetSet.Tables(4).Columns(0), f.TargetSet.Tables(4).Columns(1)}
            f.TargetSet.Tables(5).PrimaryKey = {f.TargetSet.Tables(5).Columns(0)}
            ' These are copies, so the checks and row-state changes below do not touch _dataSet's
            ' tables.
            f.OutputTable = _dataSet.Tables(0).Copy
            f.ItemTable = _dataSet.Tables(1).Copy
            OrderColumns(f.OutputTable, "var_id", "var_type", "var_claid", "var_ref", "var_desc", "var_create", "var_modify", "dat_create", "dat_modify", "dat_date", "var_cur", "var_status")
            OrderColumns(f.ItemTable, "var_id", "int_maxline", "var_itemid", "var_desc", "var_fromlocid", "var_tolocid", "var_claid", "var_uomid", "dou_qty")
            OrderColumns(_dataSet.Tables(2), "int_line", "var_itemid", "var_locid", "var_uomid", "dou_qty")
            f.LookupTable = ExcelToDatatable(FilePath, "SHEET1")
            f.SourceTable = ExcelToDatatable(FilePath, "SHEET2")
            f.QuantityPrecision = 5
            f.BatchNumber = ""
            ' With no row in this table, the batch number stays empty and the quantity precision
            ' stays 5.
            If f.TargetSet.Tables(5).Rows.Count > 0 Then
                f.BatchNumber = f.TargetSet.Tables(5)(0).Item("var_id")
                f.QuantityPrecision = f.TargetSet.Tables(5)(0).Item("int_qty")
            End If
            f.LookupTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf f.ImportTransfer)
            ' Stop before any check or save once the per-row import has set SaveAborted.
            If f.SaveAborted Then
                EndProcess()
                Exit Sub
            End If
            Dim ir = f.LookupTable.Rows.Cast(Of DataRow).Where(AddressOf f.IsNotOpenEntry).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The entry no: '" + NullOK(ir("Entry No")) + "' is already posted or deleted." + vbNewLine +
                       "- Column Number: " + (f.LookupTable.Columns.IndexOf("Entry No") + 1).ToString + vbNewLine +
                       "- Record Number: " + (f.LookupTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            f.ExcludedTypes = {"Inventory Transfer"}
            ir = f.LookupTable.Rows.Cast(Of DataRow).Where(AddressOf f.IsAllowedTransferType).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The type: '" + NullOK(ir("Type")) + "' is not found." + vbNewLine +
                       "- Column Number: " + (f.LookupTable.Columns.IndexOf("Type") + 1).ToString + vbNewLine +
                       "- Record Number: " + (f.LookupTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'ClassID
            ' SysClass("") is the CLASS setting, read once for the class checks below.
            Dim ClassRequired As Boolean = SysClass("")
            ir = f.LookupTable.Rows.Cast(Of DataRow).Where(Function(x) f.IsClassUnknown(x) AndAlso (ClassRequired OrElse NullOK(x("Class ID")).Trim <> "")).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                ' The query above takes only rows with a class id, or all when ClassRequired.
                MsgBox("The class id: '" + NullOK(ir("Class ID")) + "' is not found in Sheet1." + vbNewLine +
                       "- Column Number: " + (f.LookupTable.Columns.IndexOf("Class ID") + 1).ToString + vbNewLine +
                       "- Record Number: " + (f.LookupTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'IC Transfer Location From Loc ID
            ir = f.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf f.IsMissingFromLocation).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The from location id: '" + NullOK(ir("Location ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (f.SourceTable.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (f.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'IC Transfer Location To Loc ID
            ir = f.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf f.IsMissingToLocation).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The to location id: '" + NullOK(ir("Location ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (f.SourceTable.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (f.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ir = f.SourceTable.Rows.Cast(Of DataRow).Where(Function(x) f.IsClassNotFound(x) AndAlso (ClassRequired OrElse NullOK(x("Class ID")).Trim <> "")).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The class id: '" + NullOK(ir("Class ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number: " + (f.SourceTable.Columns.IndexOf("Class ID") + 1).ToString + vbNewLine +
                       "- Record Number: " + (f.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Item ID
            ir = f.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf f.IsMissingItemRecord).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The item id: '" + NullOK(ir("Item ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (f.SourceTable.Columns.IndexOf("Item ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (f.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'UOM ID
            ir = f.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf f.IsMissingItemUom).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The uom id: '" + NullOK(ir("Uom ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (f.SourceTable.Columns.IndexOf("Uom ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (f.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            f.ProgressMaximum = f.OutputTable.Rows.Count
            f.CompletedCount = 1
            BeginInvoke(New UiCallback(AddressOf f.ResetTransferProgress))
            ' AcceptChanges leaves every row Unchanged. SetAdded and SetModified below throw
            ' unless the row is Unchanged, so this must run first.
            f.OutputTable.AcceptChanges()
            Dim intCIH As Integer = 0
            Dim lst As New List(Of Object)
            For Each dr As DataRow In f.OutputTable.Rows
                ' Each row gets its own updater because BeginInvoke runs the callback later on the
                ' UI thread. A shared instance could show a later row's text.
                updater = New EntryFilters.ProgressUpdater(updater)
                updater.Target = dr
                updater.Owner = f
                BeginInvoke(New UiCallback(AddressOf updater.UpdateProgressText))
                f.CompletedCount += 1
                If UpdateModeRadio.Checked Then
                    ' Update mode writes an existing open entry as Modified and any other entry as
                    ' Added. Every var_id goes into lst, so all of their detail lines are
                    ' replaced.
                    If Not IsNothing(f.TargetSet.Tables(0).Rows.Find({dr.Item("var_id"), "Open"})) Then
                        dr.SetModified()
                    Else
                        dr.SetAdded()
                        intCIH += 1
                    End If
                    lst.Add(dr.Item("var_id"))
                Else
                    If IsNothing(f.TargetSet.Tables(0).Rows.Find({dr.Item("var_id"), "Open"})) Then
                        dr.SetAdded()
                        lst.Add(dr.Item("var_id"))
                        intCIH += 1
                    Else
                        ' Insert-only mode leaves an entry that is already open Unchanged, so its
                        ' header is not written. Its detail rows are dropped here so they are not
                        ' inserted, and its var_id stays out of lst so its stored details are
                        ' kept.
                        f.ItemTable.Rows.Cast(Of DataRow).Where(AddressOf updater.MatchesVarId).ToList().ForEach(AddressOf updater.RemoveRow)
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next
            'IC Transfer Detail
            f.ProgressMaximum = f.ItemTable.Rows.Count
            f.CompletedCount = 1
            BeginInvoke(New UiCallback(AddressOf f.InitializeTransferProgress))
            f.ItemTable.AcceptChanges()
            f.ItemTable.Rows.Cast(Of DataRow).ToList().ForEach(AddressOf f.AdvanceProgressRow)

            IsUpdateDatabase = True
            Dim cb As MySqlCommandBuilder
            ' Building the command builder on the adapter lets Update generate the insert and
            ' update statements. The variable itself is not read again.
            cb = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(f.OutputTable)
            ' Old detail lines go only after the headers are saved and before the new details are
            ' inserted. Running this after the detail update would delete the rows just written
            ' for the same var_id values.
            DeleteTable("dorvolio_ic_tf_det", "var_id", "IN", lst.ToArray)
            cb = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(f.ItemTable)
            BeginInvoke(New UiCallback(AddressOf f.CompleteProgressText))
            CloseForm("import")
        Catch ex As Exception
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
#End Region
#End Region
End Class
