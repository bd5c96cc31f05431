' Imports spreadsheet sheets of item data into the database through one method that runs up to
' five sections in a fixed order: items from SHEET1, unit conversions from SHEET2, assemblies from
' SHEET3, prices from SHEET4 and, when that sheet is valid, SHEET5. The first four sections run
' only when the matching entry of K_LIST is checked. Each section loads lookup tables through a
' stored procedure, reads its sheet into a DataTable, and runs checks that stop the whole import
' at the first offending row. It then fills the form's Data tables and pushes them to the database
' through the form's Adapters. Progress is reported by posting callbacks to the form with
' BeginInvoke, and every section is given the same ExportArguments object as its Owner.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Partial Public Class SYS_IE_ITE
    Inherits Form

    ''' <summary>
    ''' Sections run one after another, and each writes to the database before the next one starts.
    ''' A later check that stops the import, or an exception, therefore leaves the earlier sections'
    ''' rows already saved. CloseForm is reached only when every enabled section finishes.
    ''' </summary>
    Sub ImportItems()
        Try
            ' Every batch object below takes this object as its Owner, so the excluded and
            ' lot-tracked item type lists and the two flag strings set here are the same values
            ' for all sections.
            Dim ImportClass As New ExportArguments
            With ImportClass
                .OwnerForm = Me
                .ExcludedItemTypes = New String() {"Inventory Part", "Non-Inventory Part", "Inventory Assembly", "Fixed Asset", "Bundle Item"}
                .LotTrackedItemTypes = New String() {"Inventory Part", "Fixed Asset"}
                .FlagValues = New String() {"1", "0"}
            End With

            '#Region "Item"
            If K_LIST.GetItemChecked(1) = True Then
                ' Inside this With block a leading dot means the batch, and .Data is its lookup
                ' DataSet from the procedure. A bare Data means the form's own DataSet, whose
                ' tables the adapters write; swapping one for the other changes which tables are
                ' read or saved.
                Dim ImportData As New ExportArguments.ItemImportBatch
                With ImportData
                    .Owner = ImportClass
                    .Data = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString())
                    ' Primary keys are set on the lookup tables, which DataRowCollection.Find and
                    ' Contains require. Tables 2 and 11 get three-column composite keys, so a
                    ' lookup there must supply all three values; tables 7, 9 and 10 get no key
                    ' here.
                    .Data.Tables(0).PrimaryKey = New DataColumn() {.Data.Tables(0).Columns(0)}
                    .Data.Tables(1).PrimaryKey = New DataColumn() {.Data.Tables(1).Columns(0)}
                    .Data.Tables(2).PrimaryKey = New DataColumn() {.Data.Tables(2).Columns(0), .Data.Tables(2).Columns(1), .Data.Tables(2).Columns(2)}
                    .Data.Tables(3).PrimaryKey = New DataColumn() {.Data.Tables(3).Columns(0)}
                    .Data.Tables(4).PrimaryKey = New DataColumn() {.Data.Tables(4).Columns(0)}
                    .Data.Tables(5).PrimaryKey = New DataColumn() {.Data.Tables(5).Columns(0)}
                    .Data.Tables(6).PrimaryKey = New DataColumn() {.Data.Tables(6).Columns(0)}
                    .Data.Tables(8).PrimaryKey = New DataColumn() {.Data.Tables(8).Columns(0)}
                    .Data.Tables(11).PrimaryKey = New DataColumn() {.Data.Tables(11).Columns(0), .Data.Tables(11).Columns(1), .Data.Tables(11).Columns(2)}
                    ' The prefix check below treats any non-Nothing PendingRow left after
                    ' AssignItemId has run as the failing row, so it starts out cleared.
                    .PendingRow = Nothing
                    ' The form's tables 0, 1 and 2 are emptied so that the adapters later send
                    ' only rows built by this import.
                    Data.Tables(0).Rows.Clear()
                    Data.Tables(1).Rows.Clear()
                    Data.Tables(2).Rows.Clear()
                    Dim dt = ExcelToDatatable(FilePath, "SHEET1")
                    ' Only rows accepted by IsNewItemRow get item IDs assigned and go through the
                    ' ID-exists check; all later checks scan every sheet row.
                    Dim dr = dt.Rows.Cast(Of DataRow).Where(AddressOf IsNewItemRow).ToList

                    '#Region "Check Duplicate"
                    dr.ForEach(AddressOf ImportData.AssignItemId)
                    ' Every check in this section follows one pattern. The first row the predicate
                    ' returns True for is the rejected one: a message names its value and line,
                    ' EndProcess runs, and the method exits before anything is written for this
                    ' section.
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid Prefix ID: '" & NullOK(.PendingRow("Prefix ID")) & "' in line number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    ' PendingRow is overwritten by each check. FirstOrDefault leaves it Nothing
                    ' when no row fails, and that is what lets the following If pass.
                    .PendingRow = dr.Where(AddressOf ImportData.ItemIdExists).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("The new item id: '" & NullOK(.PendingRow("Item ID")) & "' is already existed in line number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region

                    '#Region "Check Duplicate Item Code in Sheet1"
                    .ItemNames = dt.Rows.Cast(Of DataRow).AsEnumerable.Where(AddressOf HasItemCode).GroupBy(AddressOf ItemCodeKey, Function(row) row, AddressOf CreateItemCodeGroup).Where(AddressOf HasDuplicateItemCode1).FirstOrDefault
                    If IsNothing(.ItemNames) = False Then
                        .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.MatchesItemCode2).Select(Function(row) row).LastOrDefault
                        MsgBox("Duplicate Item Code: '" & .ItemNames.Name.ItemCode & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Check Duplicate Barcode in Sheet1"
                    .ItemNames = dt.Rows.Cast(Of DataRow).AsEnumerable.Where(AddressOf HasBarcode).GroupBy(AddressOf BarcodeKey, Function(row) row, AddressOf CreateBarcodeGroup).Where(AddressOf HasDuplicateBarcode).FirstOrDefault
                    If IsNothing(.ItemNames) = False Then
                        .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.MatchesItemCode).Select(Function(row) row).LastOrDefault
                        MsgBox("Duplicate Barcode: '" & .ItemNames.Name.ItemCode & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item Code Check Exist in Database"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.IsDuplicateItemCode).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("The item code: '" & NullOK(.PendingRow("Item Code")) & "' is already existed. Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Barcode Check Exist in Database"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.IsDuplicateBarcode).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("The barcode: '" & NullOK(.PendingRow("Barcode")) & "' is already existed. Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "ItemType"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.IsExcludedItemType).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid Item Type: '" & .PendingRow("Item Type") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item Name Check Empty"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ItemNameEmpty).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("The name cannot be blank. Please specify a name in line number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Check Duplicate Item Name in Sheet1"
                    .ItemNames = dt.Rows.Cast(Of DataRow).AsEnumerable.Where(AddressOf HasItemName).GroupBy(AddressOf ItemNameKey, Function(row) row, AddressOf CreateItemNameGroup).Where(AddressOf HasDuplicateItemName).FirstOrDefault
                    If IsNothing(.ItemNames) = False Then
                        .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.MatchesItemName).Select(Function(row) row).LastOrDefault
                        If MsgBox("The item name: '" & .ItemNames.Name.ItemCode & "' is already existed in line number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2 & vbNewLine & "Do you want to continue?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                            EndProcess() : Exit Sub
                        End If
                    End If

                    '#End Region
                    '#Region "UOM Check Exist in Database"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.HasUnknownUom).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid UOM Code: '" & .PendingRow("UOM Code") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item Group Code Check Exist in Database"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.HasUnknownItemGroup).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid Item Group Code: '" & .PendingRow("Item Group Code") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item No Sales Discount"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.NoSalesDiscountInvalid).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid No Sales Discount: '" & .PendingRow("No Sales Discount") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item No Sellable"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.NoSellableInvalid).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid Sellable: '" & .PendingRow("No Sellable") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item VAT"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.VatInvalid).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid VAT: '" & .PendingRow("VAT") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item WHT"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.WhtInvalid).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid WHT: '" & .PendingRow("WHT") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item SCT"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.SctInvalid).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid SCT: '" & .PendingRow("SCT") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item Require Lot Number"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.LotNumberInvalid).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid Require Lot Number: '" & .PendingRow("Require Lot Number") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Item Active"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.InactiveInvalid).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid Inactive: '" & .PendingRow("Inactive") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Vendor CHeck Exist in Database"
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.HasUnknownPreferredVendor).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        MsgBox("Invalid Preffered Vendor ID: '" & .PendingRow("Preffered Vendor ID") & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Check Account"
                    .FirstInvalidColumn = "" : .Account1Name = "AC1" : .Account2Name = "AC2" : .Account3Name = "AC3" : .Account4Name = "AC4" : .Account5Name = "AC5"
                    .Data.Tables(7).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportData.ReadAccountName)
                    .PendingRow = dt.Rows.Cast(Of DataRow).Where(AddressOf ImportData.FindMissingAccount).Select(Function(row) row).FirstOrDefault
                    If IsNothing(.PendingRow) = False Then
                        ' The message indexes the row by FirstInvalidColumn, so whenever
                        ' FindMissingAccount accepts a row, FirstInvalidColumn must hold the name
                        ' of a sheet column.
                        MsgBox("Invalid " & .FirstInvalidColumn & " Account ID: '" & .PendingRow(.FirstInvalidColumn) & "' in Line Number: " & dt.Rows.IndexOf(ImportData.PendingRow) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    ' Walks every sheet row, not only the new-item rows in dr, to fill the form's
                    ' tables.
                    dt.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportData.ImportItemRow)

                    ' ProcessedCount starts at 1, and ProcessedRows is the number of rows in the
                    ' form's table 0 after ImportItemRow. ResetProgress runs later on the form's
                    ' thread, because BeginInvoke queues it and returns at once.
                    .ProcessedCount = 1
                    .ProcessedRows = Data.Tables(0).Rows.Count
                    Me.BeginInvoke(New UiCallback(AddressOf ImportData.ResetProgress))

                    ' AcceptChanges marks every row Unchanged, and DataAdapter.Update sends only
                    ' Added, Modified or Deleted rows. What is written below is therefore only the
                    ' rows left changed by the per-row pass that follows. Tables 1 and 2 and every
                    ' later section use the same pairing.
                    Data.Tables(0).AcceptChanges()
                    Data.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportData.ImportItemRow2)
                    Data.Tables(1).AcceptChanges()
                    Data.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportData.ImportVariantRow)
                    Data.Tables(2).AcceptChanges()
                    Data.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportData.ImportPriceRow)
                    IsUpdateDatabase = True
                    ' Constructing each MySqlCommandBuilder gives its adapter insert, update and
                    ' delete commands derived from the adapter's select; the Builder variable is
                    ' not read afterwards. The three tables go out in the order 0, 1, 2 as
                    ' separate calls, so an exception in a later call leaves the earlier ones
                    ' written and lands in the Catch.
                    Dim Builder = New MySqlCommandBuilder(Adapters(0))
                    Adapters(0).Update(Data.Tables(0))
                    Builder = New MySqlCommandBuilder(Adapters(1))
                    Adapters(1).Update(Data.Tables(1))
                    Builder = New MySqlCommandBuilder(Adapters(2))
                    Adapters(2).Update(Data.Tables(2))

                    ' After the writes, each row of lookup table 8 is handed to the form's
                    ' UpdateModifiedRow, and then FinishProgress is queued.
                    .Data.Tables(8).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf UpdateModifiedRow)
                    Me.BeginInvoke(New UiCallback(AddressOf ImportData.FinishProgress))
                End With
            End If
            '#End Region

            '#Region "UOM CONVERT"
            If K_LIST.GetItemChecked(2) = True Then
                ' Unit conversions from SHEET2 use a new batch with lookup data from a different
                ' procedure argument. The form's table 1, which the item section has already
                ' written, is cleared and reused as this section's target and is saved through
                ' Adapters(3).
                Dim ImportData As New ExportArguments.ConversionImportBatch
                With ImportData
                    .Owner = ImportClass
                    Me.BeginInvoke(New UiCallback(AddressOf ClearProgressDisplay))
                    Data.Tables(1).Rows.Clear()
                    .Data = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", "MT_ITE_IMP_ITE_UOM")
                    ' Table 0 is keyed on two columns, so a lookup there needs both values.
                    .Data.Tables(0).PrimaryKey = New DataColumn() {.Data.Tables(0).Columns(0), .Data.Tables(0).Columns(1)}
                    .Data.Tables(1).PrimaryKey = New DataColumn() {.Data.Tables(1).Columns(0)}
                    .Data.Tables(2).PrimaryKey = New DataColumn() {.Data.Tables(2).Columns(0)}
                    Dim dt = ExcelToDatatable(FilePath, "SHEET2")
                    ' dr is a lazy query, so each Where below enumerates the sheet rows again. In
                    ' every check here, the row the predicate returns True for is the one reported
                    ' as invalid.
                    Dim dr = dt.Rows.Cast(Of DataRow)
                    Dim drr = dr.Where(AddressOf .ItemExists).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Item ID: '" & drr("Item ID") & "' in Sheet2 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    drr = dr.Where(AddressOf .UomExists).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid UOM Code: '" & drr("UOM Code") & "' in Sheet2 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#Region "UOM CODE"
                    drr = dr.Where(AddressOf .ConversionExists).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("The UOM Code: '" & drr("UOM Code") & "' is Base UOM Sheet2 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Default Purchases UOM"
                    drr = dr.Where(AddressOf .IsPurchasesEligible).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Default Purchases UOM: '" & drr("Purchases") & "' in Sheet2 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    '#Region "Default Sales UOM"
                    drr = dr.Where(AddressOf .IsSalesEligible).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Default Sales UOM: '" & drr("Sales") & "' in Sheet2 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    '#End Region
                    dr.ToList.ForEach(AddressOf .InsertConversion)
                    ' TotalCount is read after InsertConversion has run over every sheet row, so
                    ' it counts the form's table 1 as that pass left it.
                    .TotalCount = Data.Tables(1).Rows.Count
                    .ProcessedCount = 1
                    Me.BeginInvoke(New UiCallback(AddressOf .ResetProgress))
                    ' Only the table 1 rows left changed after ImportConversionRow are sent
                    ' through Adapters(3).
                    Data.Tables(1).AcceptChanges() : Data.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .ImportConversionRow)
                    IsUpdateDatabase = True
                    Dim Builder = New MySqlCommandBuilder(Adapters(3))
                    Adapters(3).Update(Data.Tables(1))
                    Me.BeginInvoke(New UiCallback(AddressOf .FinishProgress))
                End With
            End If
            '#End Region

            '#Region "Import Item Assembly"
            If K_LIST.GetItemChecked(3) = True Then
                ' Assemblies from SHEET3 follow the same shape. The assembly item, its UOM, the
                ' component item and its UOM are checked in that order. InsertComponent then runs
                ' over every row, and the form's table 4 is written through Adapters(4).
                Dim ImportData As New ExportArguments.AssemblyImportBatch
                With ImportData
                    .Owner = ImportClass
                    Me.BeginInvoke(New UiCallback(AddressOf ClearProgressDisplay2))
                    Data.Tables(4).Rows.Clear()
                    .Data = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", "MT_ITE_IMP_ITE_ASS")
                    ' Table 0 gets a four-column key and tables 1 and 2 get two-column keys, so a
                    ' lookup must supply every key column.
                    .Data.Tables(0).PrimaryKey = New DataColumn() {.Data.Tables(0).Columns(0), .Data.Tables(0).Columns(1), .Data.Tables(0).Columns(2), .Data.Tables(0).Columns(3)}
                    .Data.Tables(1).PrimaryKey = New DataColumn() {.Data.Tables(1).Columns(0), .Data.Tables(1).Columns(1)}
                    .Data.Tables(2).PrimaryKey = New DataColumn() {.Data.Tables(2).Columns(0), .Data.Tables(2).Columns(1)}

                    Dim dt = ExcelToDatatable(FilePath, "SHEET3")
                    Dim dr = dt.Rows.Cast(Of DataRow)

                    Dim drr = dr.Where(AddressOf .IsAssemblyItemMissing).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Assembly Item ID: '" & drr("Assembly Item ID") & "' in Sheet3 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    drr = dr.Where(AddressOf .IsAssemblyUomMissing).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Assembly UOM Code: '" & drr("Assembly UOM Code") & "' of Item: '" & drr("Assembly Item ID") & "' in Sheet3 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    drr = dr.Where(AddressOf .IsComponentItemMissing).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Component Item ID: '" & drr("Component Item ID") & "' in Sheet3 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    drr = dr.Where(AddressOf .IsComponentUomMissing).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Component UOM Code: '" & drr("Component UOM Code") & "' of Item: '" & drr("Component Item ID") & "' in Sheet3 Line Number: " & dt.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If

                    dr.ToList.ForEach(AddressOf .InsertComponent)
                    .TotalCount = Data.Tables(4).Rows.Count
                    .ProcessedCount = 1
                    Me.BeginInvoke(New UiCallback(AddressOf .ResetProgress))
                    ' ProcessVariantRow is the per-row pass here; table 4 rows that are still
                    ' Unchanged after it are not written.
                    Data.Tables(4).AcceptChanges() : Data.Tables(4).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .ProcessVariantRow)
                    IsUpdateDatabase = True
                    Dim Builder = New MySqlCommandBuilder(Adapters(4))
                    Adapters(4).Update(Data.Tables(4))
                    Me.BeginInvoke(New UiCallback(AddressOf .FinishProgress))
                End With
            End If
            '#End Region

            '#Region "Import Price"
            If K_LIST.GetItemChecked(4) = True Then
                ' Prices from SHEET4 use SourceData for lookups, PriceTable for the sheet and
                ' ExistingPrices for prices already stored. The section writes two form tables, 5
                ' and 6, and both are cleared first.
                Dim ImportData As New ExportArguments.PriceImport
                With ImportData
                    .Owner = ImportClass
                    Me.BeginInvoke(New UiCallback(AddressOf ClearProgressDisplay3))
                    Data.Tables(5).Rows.Clear()
                    Data.Tables(6).Rows.Clear()
                    .SourceData = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", "MT_ITE_IMP_ITE_PRI")
                    .SourceData.Tables(0).PrimaryKey = New DataColumn() {.SourceData.Tables(0).Columns(0), .SourceData.Tables(0).Columns(1), .SourceData.Tables(0).Columns(2), .SourceData.Tables(0).Columns(3)}
                    .SourceData.Tables(1).PrimaryKey = New DataColumn() {.SourceData.Tables(1).Columns(0)}
                    .SourceData.Tables(2).PrimaryKey = New DataColumn() {.SourceData.Tables(2).Columns(0), .SourceData.Tables(2).Columns(1)}
                    .SourceData.Tables(3).PrimaryKey = New DataColumn() {.SourceData.Tables(3).Columns(0)}
                    .SourceData.Tables(4).PrimaryKey = New DataColumn() {.SourceData.Tables(4).Columns(0)}
                    .PriceTable = ExcelToDatatable(FilePath, "SHEET4")
                    ' PriceColumnNames keeps the header names IsValueColumn accepts; these headers
                    ' are the values checked at the price-code step.
                    .PriceColumnNames = .PriceTable.Columns.Cast(Of DataColumn).Where(AddressOf .IsValueColumn).Select(Function(c) c.ColumnName).ToList()
                    Dim dr = .PriceTable.Rows.Cast(Of DataRow)
                    Dim drr = dr.Where(AddressOf .ItemMissing).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Item ID: '" & drr("Item ID") & "' in Sheet4 Line Number: " & .PriceTable.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If
                    drr = dr.Where(AddressOf .ItemUomMissing).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid UOM Code: '" & drr("UOM Code") & "' of Item: '" & drr("Item ID") & "' in Sheet4 Line Number: " & .PriceTable.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If

                    ' This query runs over column names, not rows, so the message names a column
                    ' and gives no line number. FirstOrDefault returns Nothing for a String
                    ' sequence with no match, which the If relies on.
                    Dim str As String = .PriceColumnNames.Where(AddressOf .UomCodeMissing).Select(Function(p) p).FirstOrDefault
                    If IsNothing(str) = False Then
                        MsgBox("Invalid Price Code: '" & str & "' in Sheet4", vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If

                    drr = dr.Where(AddressOf .CurrencyMissing).Select(Function(row) row).FirstOrDefault
                    If IsNothing(drr) = False Then
                        MsgBox("Invalid Currency Code: '" & drr("Currency Code") & "' in Sheet4 Line Number: " & .PriceTable.Rows.IndexOf(drr) + 2, vbExclamation, AppMsg) : EndProcess() : Exit Sub
                    End If

                    ' Item IDs are de-duplicated and joined into one quoted list. For example, IDs
                    ' A1, A1 and B2 become 'A1','B2', the list form the procedure takes.
                    .ExistingPrices = GetProcedure("DORVOLIO_PRO_LOAD_MT_ITE_PRI_HIS", "P1", "'" & String.Join("','", .PriceTable.Rows.Cast(Of DataRow).Select(Function(row) row("Item ID")).Distinct.ToArray) & "'").Tables(0)
                    ' The loaded price history is keyed on its first four columns, so it can be
                    ' searched by Find with all four values before ImportPriceRow runs over each
                    ' sheet row.
                    .ExistingPrices.PrimaryKey = New DataColumn() {.ExistingPrices.Columns(0), .ExistingPrices.Columns(1), .ExistingPrices.Columns(2), .ExistingPrices.Columns(3)}
                    .PriceTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .ImportPriceRow)

                    ' Progress counts only table 5. Table 6 gets no per-row pass or AcceptChanges
                    ' here, so every pending change in it is sent by Adapters(6).
                    .TotalRecords = Data.Tables(5).Rows.Count
                    .ProcessedCount = 1
                    Me.BeginInvoke(New UiCallback(AddressOf .ResetProgress))
                    Data.Tables(5).AcceptChanges() : Data.Tables(5).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .ProcessPriceRow)
                    IsUpdateDatabase = True
                    Dim Builder = New MySqlCommandBuilder(Adapters(5))
                    Adapters(5).Update(Data.Tables(5))
                    Builder = New MySqlCommandBuilder(Adapters(6))
                    Adapters(6).Update(Data.Tables(6))
                    Me.BeginInvoke(New UiCallback(AddressOf .CompleteProgress))
                End With
            End If
            '#End Region

            If IsValidExcelSheet(FilePath, "SHEET5") = True Then
                ' The SHEET5 section is not tied to K_LIST and runs whenever IsValidExcelSheet
                ' accepts that sheet. It loads the same procedure result as the item section,
                ' keying tables 0, 9 on its second column, and 10.
                Dim ImportData As New ExportArguments.AccountImporter
                With ImportData
                    .Owner = ImportClass
                    Me.BeginInvoke(New UiCallback(AddressOf ClearProgressDisplay4))
                    Data.Tables(7).Rows.Clear()
                    .UomData = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString())
                    .UomData.Tables(0).PrimaryKey = New DataColumn() {.UomData.Tables(0).Columns(0)}
                    .UomData.Tables(9).PrimaryKey = New DataColumn() {.UomData.Tables(9).Columns(1)}
                    .UomData.Tables(10).PrimaryKey = New DataColumn() {.UomData.Tables(10).Columns(0), .UomData.Tables(10).Columns(1)}
                    .UomTable = ExcelToDatatable(FilePath, "SHEET5")
                    ' ColumnNames holds the headers IsUomColumn accepts. WriteUomRowValues then
                    ' runs over every sheet row with no checks before it, and the form's table 7
                    ' is written through Adapters(7).
                    .ColumnNames = .UomTable.Columns.Cast(Of DataColumn).Where(AddressOf .IsUomColumn).Select(Function(c) c.ColumnName).ToList()
                    Dim dr = .UomTable.Rows.Cast(Of DataRow)
                    dr.ToList.ForEach(AddressOf .WriteUomRowValues)

                    .TotalRecords = Data.Tables(7).Rows.Count
                    .ProcessedCount = 1
                    Me.BeginInvoke(New UiCallback(AddressOf .ResetProgress))
                    Data.Tables(7).AcceptChanges() : Data.Tables(7).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .ImportUomRow)
                    IsUpdateDatabase = True
                    Dim Builder = New MySqlCommandBuilder(Adapters(7))
                    Adapters(7).Update(Data.Tables(7))
                    Me.BeginInvoke(New UiCallback(AddressOf .CompleteProgress))
                End With
            End If
            ' This line is reached only when no section exited early; a failed check or an
            ' exception skips it.
            CloseForm("import")

        Catch ex As Exception
            ' The error display is queued on the form's thread with BeginInvoke, EndProcess runs,
            ' and the exception's message is shown. Rows already sent by earlier Update calls are
            ' not undone here.
            Me.BeginInvoke(New UiCallback(AddressOf ShowImportError))
            EndProcess()
            MsgBox("Error: " & ex.Message(), vbCritical, AppMsg)
        End Try
    End Sub
End Class
