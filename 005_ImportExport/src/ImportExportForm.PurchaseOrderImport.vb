' Imports a purchase order from the two sheets of an Excel file into the master and detail tables,
' then writes both to MySQL. ImportPurchaseOrders loads lookup data from a stored procedure, reads
' SHEET1 and SHEET2, and hands both to a PurchaseOrderImportContext whose checks and callbacks do
' the per-row work. The first failing check shows a message, calls EndProcess and stops the
' import, so nothing is saved unless every check passes. After that, each master row is marked
' Added or Modified, old detail lines of the affected var_ids are deleted, and the detail rows are
' saved. Progress reaches the form through BeginInvoke callbacks on the context.
Imports CustomClass
Imports MySql.Data.MySqlClient
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "AP PO"
    Public Sub ImportPurchaseOrders()
        Try
            Dim context As New PurchaseOrderImportContext()
            With context
                .Owner = Me
                .Ds = CustomModule.GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
                With .Ds
                    ' Tables 0 and 6 get a two-column key and every other listed table a
                    ' one-column key, so rows can be found by key. Table 8 gets none. Setting a
                    ' key throws if the table already holds duplicate values in those columns.
                    .Tables(0).PrimaryKey = {.Tables(0).Columns(0), .Tables(0).Columns(1)}
                    .Tables(1).PrimaryKey = {.Tables(1).Columns(0)}
                    .Tables(2).PrimaryKey = {.Tables(2).Columns(0)}
                    .Tables(3).PrimaryKey = {.Tables(3).Columns(0)}
                    .Tables(4).PrimaryKey = {.Tables(4).Columns(0)}
                    .Tables(5).PrimaryKey = {.Tables(5).Columns(0)}
                    .Tables(6).PrimaryKey = {.Tables(6).Columns(0), .Tables(6).Columns(1)}
                    .Tables(7).PrimaryKey = {.Tables(7).Columns(0)}
                    '.Tables(8)-------> qty and cost setup 
                    .Tables(9).PrimaryKey = {.Tables(9).Columns(0)}
                End With

                ' Copy gives new tables with the schema and rows of the form's _dataSet, so state
                ' changes below touch only these copies.
                .DtMaster = _dataSet.Tables(0).Copy
                .DtDetail = _dataSet.Tables(1).Copy

                .DtSheet1 = ExcelToDatatable(FilePath, "SHEET1")
                .DtSheet2 = ExcelToDatatable(FilePath, "SHEET2")

                .OneDecimal = Nothing
                ' These defaults hold when Tables(8) has no row. Only IntQty, IntUnitCost and
                ' IntAmt are replaced from its first row; IntTotalAmt and IntUnitPrice always keep
                ' these values.
                .IntQty = 5 : .IntAmt = 2.0 : .IntUnitCost = 6 : .IntTotalAmt = 2.0 : .IntUnitPrice = 6

                If .Ds.Tables(8).Rows.Count > 0 Then
                    .IntQty = .Ds.Tables(8)(0)("int_qty")
                    .IntUnitCost = .Ds.Tables(8)(0)("int_cost")
                    .IntAmt = .Ds.Tables(8)(0)("int_amt")
                End If

                ' The filter array means var_id = 'RECEIVE' AND var_name = 'FALSE'. The line
                ' checks below run only when such a config row exists.
                .DtSysGenerate = CustomModule.GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, {"T1.var_id", "=", "RECEIVE", "AND", "T1.var_name", "=", "FALSE"}, Nothing, Nothing)
                If .DtSysGenerate.Rows.Count > 0 Then
                    Dim checks As New PurchaseOrderImportContext.LineChecks()
                    With checks
                        .Context = context
                        .Str = ""
                        context.DtSheet1.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .CheckRow)
                        ' Any text left in Str after CheckRow has seen every Sheet1 row ends the
                        ' import before any order is built.
                        If .Str <> "" Then Return
                    End With
                End If

                ' AddOrder runs for every Sheet1 row before the validations below. The database is
                ' not written until they all pass.
                .DtSheet1.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .AddOrder)

                ' Each check reports only the first failing row. Column numbers are IndexOf + 1
                ' and record numbers are IndexOf + 2, so the row at index 0 is shown as record 2
                ' and index 4 as record 6.
                Dim dr As DataRow = .DtSheet1.Rows.Cast(Of DataRow).Where(AddressOf .IsEntryNotOpen).Select(AddressOf SelectDeletedEntryRow).FirstOrDefault
                If Not IsNothing(dr) Then MsgBox("The entry no: '" & CustomModule.NullOK(dr("Entry No")) & "' is already deleted." & vbCrLf & "- Column Number: " & CStr(.DtSheet1.Columns.IndexOf("Entry No") + 1) & vbCrLf & "- Record Number: " & CStr(.DtSheet1.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return

                ' AllowedTypes must be set before IsTypeUnknown reads it, so a Type other than
                ' "Purchase Inventory" fails here.
                .AllowedTypes = {"Purchase Inventory"}
                dr = .DtSheet1.Rows.Cast(Of DataRow).Where(AddressOf .IsTypeUnknown).Select(AddressOf SelectTypeRow).FirstOrDefault
                If Not IsNothing(dr) Then MsgBox("The type: '" & CustomModule.NullOK(dr("Type")) & "' is not found." & vbCrLf & "- Column Number: " & CStr(.DtSheet1.Columns.IndexOf("Type") + 1) & vbCrLf & "- Record Number: " & CStr(.DtSheet1.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return


                dr = .DtSheet1.Rows.Cast(Of DataRow).Where(AddressOf .IsVendorMissing).Select(AddressOf SelectVendorRow).FirstOrDefault
                If Not IsNothing(dr) Then MsgBox("The vendor id: '" & CustomModule.NullOK(dr("Vendor ID")) & "' is not found." & vbCrLf & "- Column Number: " & CStr(.DtSheet1.Columns.IndexOf("Vendor ID") + 1) & vbCrLf & "- Record Number: " & CStr(.DtSheet1.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return

                dr = .DtSheet1.Rows.Cast(Of DataRow).Where(AddressOf .IsTermMissing).Select(AddressOf SelectTermRow).FirstOrDefault
                If Not IsNothing(dr) Then MsgBox("The term: '" & CustomModule.NullOK(dr("Term")) & "' is not found in Sheet1." & vbCrLf & "- Column Number: " & CStr(.DtSheet1.Columns.IndexOf("Term") + 1) & vbCrLf & "- Record Number: " & CStr(.DtSheet1.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return

                ' SysClass("") is the CLASS setting, read once for the class checks below.
                Dim ClassRequired As Boolean = CustomModule.SysClass("")
                dr = .DtSheet1.Rows.Cast(Of DataRow).Where(Function(r) .IsClassMissing(r) AndAlso (ClassRequired OrElse CustomModule.NullOK(r("Class ID")).Trim <> "")).Select(AddressOf SelectClassRow).FirstOrDefault
                If Not IsNothing(dr) Then
                    ' The query above takes only rows with a class id, or all when ClassRequired.
                    MsgBox("The class id: '" & CustomModule.NullOK(dr("Class ID")) & "' is not found in Sheet1." & vbCrLf & "- Column Number: " & CStr(.DtSheet1.Columns.IndexOf("Class ID") + 1) & vbCrLf & "- Record Number: " & CStr(.DtSheet1.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return
                End If

                ' The Sheet2 checks run in a fixed order: location, class, item, then uom. Only
                ' the first failure across them is shown.
                dr = .DtSheet2.Rows.Cast(Of DataRow).Where(AddressOf .IsLocationMissing).Select(AddressOf SelectLocationRow).FirstOrDefault
                If Not IsNothing(dr) Then MsgBox("The location id: '" & CustomModule.NullOK(dr("Location ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number : " & CStr(.DtSheet2.Columns.IndexOf("Location ID") + 1) & vbCrLf & "- Record Number : " & CStr(.DtSheet2.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return

                dr = .DtSheet2.Rows.Cast(Of DataRow).Where(Function(r) .IsClassMissing(r) AndAlso (ClassRequired OrElse CustomModule.NullOK(r("Class ID")).Trim <> "")).Select(AddressOf SelectDetailClassRow).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox("The class id: '" & CustomModule.NullOK(dr("Class ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number: " & CStr(.DtSheet2.Columns.IndexOf("Class ID") + 1) & vbCrLf & "- Record Number: " & CStr(.DtSheet2.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return
                End If

                dr = .DtSheet2.Rows.Cast(Of DataRow).Where(AddressOf .IsItemMissing).Select(AddressOf SelectItemRow).FirstOrDefault
                If Not IsNothing(dr) Then MsgBox("The item id: '" & CustomModule.NullOK(dr("Item ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number : " & CStr(.DtSheet2.Columns.IndexOf("Item ID") + 1) & vbCrLf & "- Record Number : " & CStr(.DtSheet2.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return

                dr = .DtSheet2.Rows.Cast(Of DataRow).Where(AddressOf .IsItemUomMissing).Select(AddressOf SelectUomRow).Distinct().FirstOrDefault
                If Not IsNothing(dr) Then MsgBox("The uom id: '" & CustomModule.NullOK(dr("Uom ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number : " & CStr(.DtSheet2.Columns.IndexOf("Uom ID") + 1) & vbCrLf & "- Record Number : " & CStr(.DtSheet2.Rows.IndexOf(dr) + 2), vbExclamation, CustomModule.AppMsg) : EndProcess() : Return

                ' Progress starts at 1 and rises once per master row in the loop below.
                .Max = .DtMaster.Rows.Count : .Progress = 1
                BeginInvoke(New UiCallback(AddressOf .StartMasterProgress))

                ' AcceptChanges puts every row in Unchanged. SetAdded and SetModified throw on
                ' rows in any other state, and rows left Unchanged are skipped by the adapter
                ' update.
                .DtMaster.AcceptChanges()

                Dim DocCount As Integer = 0
                Dim ar As New List(Of Object)
                Dim rowState As PurchaseOrderImportContext.RowImportState = Nothing
                For Each row As DataRow In .DtMaster.Rows
                    ' Each RowImportState is built from the one before it, starting with Nothing
                    ' for the first row.
                    rowState = New PurchaseOrderImportContext.RowImportState(rowState)
                    rowState.VariantRow = row
                    rowState.ImportContext = context
                    BeginInvoke(New UiCallback(AddressOf rowState.UpdateProgress))
                    .Progress += 1
                    ' In update mode, a row that matches an existing record is saved as a
                    ' modification and any other row as a new one. Its var_id goes to ar either
                    ' way, so all its old detail lines are deleted below.
                    If UpdateModeRadio.Checked Then
                        If Not IsNothing(.Ds.Tables(0).Rows.Cast(Of DataRow).Where(AddressOf rowState.IsSameVariant).FirstOrDefault) Then
                            rowState.VariantRow.SetModified()
                        Else
                            rowState.VariantRow.SetAdded() : DocCount += 1
                        End If
                        ar.Add(rowState.VariantRow("var_id"))
                    Else
                        ' In the other mode only rows with no matching record are added. A
                        ' matching row stays Unchanged, so it is not saved, and its detail rows
                        ' are passed to RemoveRow.
                        If IsNothing(.Ds.Tables(0).Rows.Cast(Of DataRow).Where(AddressOf rowState.IsVariantMatch).FirstOrDefault) Then
                            rowState.VariantRow.SetAdded() : ar.Add(rowState.VariantRow("var_id")) : DocCount += 1
                        Else
                            .DtDetail.Rows.Cast(Of DataRow).Where(AddressOf rowState.IsVariantEqual).ToList.ForEach(AddressOf rowState.RemoveRow)
                        End If
                    End If
                    System.Threading.Thread.Sleep(1)
                Next


                .Max = .DtDetail.Rows.Count : .Progress = 1
                BeginInvoke(New UiCallback(AddressOf .StartDetailProgress))


                ' States are cleared first so that only what MarkLineAdded marks reaches the detail
                ' update.
                .DtDetail.AcceptChanges()
                .DtDetail.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .MarkLineAdded)


                IsUpdateDatabase = True

                ' The command builder creates the insert and update commands from the adapter's
                ' select. Update then writes only rows marked Added or Modified.
                Dim cb As New MySqlCommandBuilder(_dataAdapters(0)) : _dataAdapters(0).Update(.DtMaster)

                ' The master rows are saved first, then the existing detail lines of every var_id
                ' in ar are deleted, so the detail update that follows inserts a fresh set of
                ' lines rather than adding to the old ones.
                CustomModule.DeleteTable("dorvolio_ap_po_det", New Object() {"var_id", "IN", ar.ToArray})

                cb = New MySqlCommandBuilder(_dataAdapters(1)) : _dataAdapters(1).Update(.DtDetail)

                ' ProcessImportedRow runs for every master row only after both saves have
                ' finished.
                .DtMaster.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ProcessImportedRow)
                BeginInvoke(New UiCallback(AddressOf .FinishImport))

                CloseForm("import")
            End With
        Catch ex As Exception
            ' EndProcess runs before the message, just as it does on the validation exits above.
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, CustomModule.AppMsg)
        End Try
    End Sub

#End Region

End Class
