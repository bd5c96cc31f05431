' Imports transfer entries from a workbook's Sheet1 and Sheet2 into the database, using an
' EntryFilters context that holds the working tables and the checks. Existing records come from a
' stored procedure, and copies of the form's first two tables take the new rows. Each Sheet1 row
' is first passed to the context, then a series of checks runs and stops at the first offending
' row. If every check passes, the header rows are marked as added or modified by the chosen mode,
' the header table is saved, older detail lines for those entries are deleted, and the detail
' table is saved.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "ADJUSTMENT"
#Region "IMPORT"
    ''' <summary>
    ''' Every early exit, whether from an abort, a failed check or an exception, calls EndProcess
    ''' before returning; only a full save reaches CloseForm.
    ''' </summary>
    Public Sub ImportTransfers()
        Dim updater As EntryFilters.ProgressUpdater = Nothing
        Try
            Dim context As New EntryFilters
            context.ImportForm = Me
            context.TargetSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' Table 0 needs a two-column key so that Rows.Find({var_id, "Open"}) below can match
            ' an entry by id and status; Find throws when the table has no primary key.
            context.TargetSet.Tables(0).PrimaryKey = {context.TargetSet.Tables(0).Columns(0), context.TargetSet.Tables(0).Columns(1)}
            context.TargetSet.Tables(1).PrimaryKey = {context.TargetSet.Tables(1).Columns(0)}
            context.TargetSet.Tables(2).PrimaryKey = {context.TargetSet.Tables(2).Columns(0)}
            context.TargetSet.Tables(3).PrimaryKey = {context.TargetSet.Tables(3).Columns(0)}
            context.TargetSet.Tables(4).PrimaryKey = {context.TargetSet.Tables(4).Columns(0), context.TargetSet.Tables(4).Columns(1)}
            context.TargetSet.Tables(5).PrimaryKey = {context.TargetSet.Tables(5).Columns(0)}
            ' Copy duplicates both schema and rows, so row-state changes made here do not touch
            ' _dataSet's own tables.
            context.OutputTable = _dataSet.Tables(0).Copy
            context.ItemTable = _dataSet.Tables(1).Copy
            OrderColumns(context.OutputTable, "var_id", "var_type", "var_claid", "var_ref", "var_desc", "var_create", "var_modify", "dat_create", "dat_modify", "dat_date", "var_cur", "var_status")
            OrderColumns(context.ItemTable, "var_id", "int_maxline", "var_itemid", "var_desc", "var_fromlocid", "var_tolocid", "var_claid", "var_uomid", "dou_qty")
            OrderColumns(_dataSet.Tables(2), "int_line", "var_itemid", "var_locid", "var_uomid", "dou_qty")
            context.LookupTable = ExcelToDatatable(FilePath, "SHEET1")
            context.SourceTable = ExcelToDatatable(FilePath, "SHEET2")
            ' These defaults stay only when table 5 is empty; otherwise its first row supplies
            ' both the batch id and the quantity precision.
            context.QuantityPrecision = 5
            context.BatchNumber = ""
            If context.TargetSet.Tables(5).Rows.Count > 0 Then
                context.BatchNumber = context.TargetSet.Tables(5)(0).Item("var_id")
                context.QuantityPrecision = context.TargetSet.Tables(5)(0).Item("int_qty")
            End If
            ' ImportTransfer runs once for every Sheet1 row before any check, and it may set
            ' SaveAborted.
            context.LookupTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf context.ImportTransfer)
            If context.SaveAborted Then
                EndProcess()
                Exit Sub
            End If
            ' In each message the column number is the 1-based column index, and the record number
            ' adds 2 to the 0-based row index to count the sheet's header row; row index 0 is
            ' reported as record 2.
            Dim ir = context.LookupTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsNotOpenEntry).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The entry no: '" + NullOK(ir("Entry No")) + "' is already posted or deleted." + vbNewLine +
                       "- Column Number: " + (context.LookupTable.Columns.IndexOf("Entry No") + 1).ToString + vbNewLine +
                       "- Record Number: " + (context.LookupTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ' ExcludedTypes is set just before the type check, and a row for which
            ' IsAllowedTransferType returns True is reported as an unknown type.
            context.ExcludedTypes = {"Inventory Transfer"}
            ir = context.LookupTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsAllowedTransferType).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The type: '" + NullOK(ir("Type")) + "' is not found." + vbNewLine +
                       "- Column Number: " + (context.LookupTable.Columns.IndexOf("Type") + 1).ToString + vbNewLine +
                       "- Record Number: " + (context.LookupTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'ClassID
            ' SysClass("") is the CLASS setting, read once for the class checks below.
            Dim ClassRequired As Boolean = SysClass("")
            ' A blank class id is skipped unless ClassRequired is set; with ClassRequired False, a
            ' blank id passes, while an unknown id such as "X" is reported.
            ir = context.LookupTable.Rows.Cast(Of DataRow).Where(Function(x) context.IsClassUnknown(x) AndAlso (ClassRequired OrElse NullOK(x("Class ID")).Trim <> "")).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                ' The query above takes only rows with a class id, or all when ClassRequired.
                MsgBox("The class id: '" + NullOK(ir("Class ID")) + "' is not found in Sheet1." + vbNewLine +
                       "- Column Number: " + (context.LookupTable.Columns.IndexOf("Class ID") + 1).ToString + vbNewLine +
                       "- Record Number: " + (context.LookupTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'IC Transfer Location From Loc ID
            ir = context.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsMissingFromLocation).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The from location id: '" + NullOK(ir("Location ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (context.SourceTable.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (context.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'IC Transfer Location To Loc ID
            ir = context.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsMissingToLocation).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The to location id: '" + NullOK(ir("Location ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (context.SourceTable.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (context.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ir = context.SourceTable.Rows.Cast(Of DataRow).Where(Function(x) context.IsClassNotFound(x) AndAlso (ClassRequired OrElse NullOK(x("Class ID")).Trim <> "")).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The class id: '" + NullOK(ir("Class ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number: " + (context.SourceTable.Columns.IndexOf("Class ID") + 1).ToString + vbNewLine +
                       "- Record Number: " + (context.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Item ID
            ir = context.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsMissingItemRecord).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The item id: '" + NullOK(ir("Item ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (context.SourceTable.Columns.IndexOf("Item ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (context.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'UOM ID
            ir = context.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsMissingItemUom).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(ir) Then
                MsgBox("The uom id: '" + NullOK(ir("Uom ID")) + "' is not found in Sheet2." + vbNewLine +
                       "- Column Number : " + (context.SourceTable.Columns.IndexOf("Uom ID") + 1).ToString + vbNewLine +
                       "- Record Number : " + (context.SourceTable.Rows.IndexOf(ir) + 2).ToString, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ' The counter starts at 1 and grows by one per header row, and ProgressUpdater reads
            ' it through Owner.
            context.ProgressMaximum = context.OutputTable.Rows.Count
            context.CompletedCount = 1
            BeginInvoke(New UiCallback(AddressOf context.ResetTransferProgress))
            ' AcceptChanges sets every header row to Unchanged, so the adapter writes only the
            ' rows this loop marks; any row it leaves alone is skipped on save.
            context.OutputTable.AcceptChanges()
            Dim intCIH As Integer = 0
            Dim lst As New List(Of Object)
            For Each dr As DataRow In context.OutputTable.Rows
                updater = New EntryFilters.ProgressUpdater(updater)
                updater.Target = dr
                updater.Owner = context
                BeginInvoke(New UiCallback(AddressOf updater.UpdateProgressText))
                context.CompletedCount += 1
                ' In update mode an entry already stored as Open becomes an UPDATE and any other
                ' becomes an INSERT, and every id goes into lst so that its stored detail lines
                ' get replaced.
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(context.TargetSet.Tables(0).Rows.Find({dr.Item("var_id"), "Open"})) Then
                        dr.SetModified()
                    Else
                        dr.SetAdded()
                        intCIH += 1
                    End If
                    lst.Add(dr.Item("var_id"))
                Else
                    ' In insert mode only ids with no Open entry are inserted and queued for
                    ' detail deletion.
                    If IsNothing(context.TargetSet.Tables(0).Rows.Find({dr.Item("var_id"), "Open"})) Then
                        dr.SetAdded()
                        lst.Add(dr.Item("var_id"))
                        intCIH += 1
                    Else
                        ' If an Open entry already exists, its header stays Unchanged and is
                        ' skipped, and its detail rows in ItemTable are passed to
                        ' updater.RemoveRow.
                        context.ItemTable.Rows.Cast(Of DataRow).Where(AddressOf updater.MatchesVarId).ToList().ForEach(AddressOf updater.RemoveRow)
                    End If
                End If
                ' Pauses one millisecond per row between the progress updates queued with
                ' BeginInvoke.
                Threading.Thread.Sleep(1)
            Next
            'IC Transfer Detail
            context.ProgressMaximum = context.ItemTable.Rows.Count
            context.CompletedCount = 1
            BeginInvoke(New UiCallback(AddressOf context.InitializeTransferProgress))
            ' As with the headers, AcceptChanges leaves every detail row Unchanged, so the states
            ' set while AdvanceProgressRow runs decide what adapter 1 writes.
            context.ItemTable.AcceptChanges()
            context.ItemTable.Rows.Cast(Of DataRow).ToList().ForEach(AddressOf context.AdvanceProgressRow)

            IsUpdateDatabase = True
            Dim cb As MySqlCommandBuilder
            ' The command builder generates the adapter's INSERT, UPDATE and DELETE commands from
            ' its select command, and Update then runs one command for each Added or Modified row.
            cb = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(context.OutputTable)
            ' Old detail lines are deleted only after the headers are saved and before the new
            ' lines are written, so a replaced entry ends up holding only the imported lines.
            DeleteTable("dorvolio_ic_tf_det", "var_id", "IN", lst.ToArray)
            cb = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(context.ItemTable)
            BeginInvoke(New UiCallback(AddressOf context.CompleteProgressText))
            CloseForm("import")
        Catch ex As Exception
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
#End Region
#End Region
End Class
