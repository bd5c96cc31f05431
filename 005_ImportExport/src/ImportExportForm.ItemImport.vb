Imports System.Data.OleDb
Imports OfficeOpenXml
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports CustomClass
Partial Public Class SYS_IE
    Inherits Form
#Region "IMPORT"
    Public Sub IMP_MT_ITE_MAIN()
        Try
            Dim R_UOM As DataTable
            Dim R_DEP As DataTable

            Dim R_MAINs As List(Of DataRow)
            Dim R_ITEs As List(Of DataRow)

            Dim InfoGet() As String = {"1", "0"}
            Dim H As New ItemImportContext With {
                .Owner = Me,
                .ExcludedValues = InfoGet,
                .Data = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)}

            H.Data.Tables(0).PrimaryKey = {H.Data.Tables(0).Columns(0)}
            H.Data.Tables(1).PrimaryKey = {H.Data.Tables(1).Columns(1)}
            H.Data.Tables(2).PrimaryKey = {H.Data.Tables(2).Columns(0)}
            H.Data.Tables(3).PrimaryKey = {H.Data.Tables(3).Columns(0)}
            H.Data.Tables(4).PrimaryKey = {H.Data.Tables(4).Columns(0)}
            H.Data.Tables(5).PrimaryKey = {H.Data.Tables(5).Columns(0)}
            H.Data.Tables(6).PrimaryKey = {H.Data.Tables(6).Columns(1)}
            H.Data.Tables(7).PrimaryKey = {H.Data.Tables(7).Columns(0), H.Data.Tables(7).Columns(1)}

            H.CurrentRow = Nothing

            _dataSet.Tables(0).Rows.Clear()
            _dataSet.Tables(1).Rows.Clear()
            _dataSet.Tables(2).Rows.Clear()
            _dataSet.Tables(3).Rows.Clear()
            _dataSet.Tables(4).Rows.Clear()
            _dataSet.Tables(5).Rows.Clear()
            _dataSet.Tables(6).Rows.Clear()
            _dataSet.Tables(7).Rows.Clear()
            ' The rows below are added by position in the order of the original tables: main items
            ' (sm_ite), attributes (value before name) and items (dorvolio_mt_ite) keep theirs in
            ' another; check boxes take the sheet's 0 and 1.
            OrderColumns(_dataSet.Tables(0), "var_id", "var_name", "var_uomid", "var_groupid", "int_category", "tin_inactive", "var_prefix", "var_create", "var_modify", "dat_create", "dat_modify")
            OrderColumns(_dataSet.Tables(2), "var_web_id", "var_dorvolio_id", "var_value", "var_name")
            OrderColumns(_dataSet.Tables(5), "var_id", "var_name", "var_type", "var_groupid", "var_uomid", "var_barcode", "var_itemcode", "var_mainid", "var_prefix", "var_img", "var_create", "var_modify", "dat_create", "dat_modify")
            _dataSet.Tables.Cast(Of DataTable).SelectMany(Function(t) t.Columns.Cast(Of DataColumn)).Where(Function(c) c.DataType Is GetType(Boolean)).ToList.ForEach(Sub(c) c.DataType = GetType(SByte))
            SetColumnDefaults(_dataSet.Tables(5))

            H.ItemTable = ExcelToDatatable(FilePath, "SHEET1")
            H.CategoryTable = ExcelToDatatable(FilePath, "SHEET2")
            R_UOM = ExcelToDatatable(FilePath, "SHEET3")
            R_DEP = ExcelToDatatable(FilePath, "SHEET4")

            H.ItemTable.PrimaryKey = {H.ItemTable.Columns(0)}
            'Check Duplicate Items
            'Import Master Item First
            R_MAINs = (From A As DataRow In H.ItemTable.Rows Where A.Item("Master Item ID") = "").ToList
            R_MAINs.ForEach(Sub(R) H.AssignNextMasterItemId(R))

            H.CurrentRow = (From A As DataRow In R_MAINs Where H.ExistsInMasterTable(A)).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("The new master item id: '" & NullOK(H.CurrentRow.Item("Master Item ID")) & "' is already existed in line number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            H.CurrentRow = (From A As DataRow In H.ItemTable.Rows Where IsMasterItemNameBlank(A)).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("The master item name cannot be blank. Please specify a name in line number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Check Duplicate Items
            H.Lookup = (From A As DataRow In H.ItemTable.Rows Where IsMasterItemNameToCheck(A) Group By Name = New With {Key .ItemCode = A.Item("Master Item Name")} Into B = Group Where B.Count > 1).FirstOrDefault
            If Not IsNothing(H.Lookup) Then
                H.CurrentRow = (From A As DataRow In H.ItemTable.Rows Where H.MatchesLookupItemName(A) Select A).LastOrDefault
                If MsgBox("The master item name: '" & H.Lookup.Name.ItemCode & "' is already existed in line number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1" & vbNewLine & "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = vbNo Then
                    EndProcess()
                    Exit Sub
                End If
            End If

            'Check invalid items
            H.CurrentRow = (From A As DataRow In H.ItemTable.Rows Where H.IsAbsentFromUomTable(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("Invalid Uom ID: '" & H.CurrentRow.Item("Uom ID") & "' in Line Number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            H.CurrentRow = (From A As DataRow In H.ItemTable.Rows Where H.IsGroupIdMissing(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("Invalid Group ID: '" & H.CurrentRow.Item("Group ID") & "' in Line Number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            H.CurrentRow = (From A As DataRow In H.ItemTable.Rows Where H.IsAbsentFromCategoryTable(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("Invalid Last Category Name: '" & H.CurrentRow.Item("Last Category Name") & "' in Line Number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Check invalid rows
            H.CurrentRow = (From A As DataRow In H.ItemTable.Rows Where H.IsNotInactive(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("Invalid Inactive: '" & H.CurrentRow.Item("Inactive") & "' in Line Number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If


            H.CurrentRow = (From A As DataRow In H.ItemTable.Rows Where H.IsMissingPrefix(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("Invalid Prefix Item Detail: '" & NullOK(H.CurrentRow.Item("Prefix Item Detail")) & "' in line number: " & H.ItemTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET1", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            R_ITEs = (From A As DataRow In H.CategoryTable.Rows Where IsNewItemRow(A)).ToList
            R_ITEs.ForEach(Sub(R) H.AssignItemId(R))

            H.CurrentRow = (From A As DataRow In R_ITEs Where H.ItemExists(A)).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("The new item id: '" & NullOK(H.CurrentRow.Item("Item ID")) & "' is already existed in line number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where IsItemIdBlank(A)).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("The item id cannot be blank. Please specify an item in line number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            H.Lookup = (From A As DataRow In H.CategoryTable.Rows Where IsItemIdToCheck(A) Group By Name = New With {Key .ItemCode = A.Item("Item ID")} Into B = Group Where B.Count > 1).FirstOrDefault
            If Not IsNothing(H.Lookup) Then
                H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.MatchesItemCode(A) Select A).LastOrDefault
                MsgBox("Duplicate Item ID: '" & H.Lookup.Name.ItemCode & "' in Line Number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Check Duplicate Items
            H.Lookup = (From A As DataRow In H.CategoryTable.Rows Where IsItemNameToCheck(A) Group By Name = New With {Key .ItemCode = A.Item("Item Name")} Into B = Group Where B.Count > 1).FirstOrDefault
            If Not IsNothing(H.Lookup) Then
                H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.MatchesItemName(A) Select A).LastOrDefault
                If MsgBox("The item name: '" & H.Lookup.Name.ItemCode & "' is already existed in line number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2" & vbNewLine & "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = vbNo Then
                    EndProcess()
                    Exit Sub
                End If
            End If
            H.Lookup = (From A As DataRow In H.CategoryTable.Rows Where IsItemCodeToCheck(A) Group By Name = New With {Key .ItemCode = A.Item("Item Code")} Into B = Group Where B.Count > 1).FirstOrDefault
            If Not IsNothing(H.Lookup) Then
                H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.MatchesItemCodeColumn(A) Select A).LastOrDefault
                MsgBox("Duplicate Item Code: '" & H.Lookup.Name.ItemCode & "' in Line Number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            H.Lookup = (From A As DataRow In H.CategoryTable.Rows Where IsBarcodeToCheck(A) Group By Name = New With {Key .ItemCode = A.Item("Barcode")} Into B = Group Where B.Count > 1).FirstOrDefault
            If Not IsNothing(H.Lookup) Then
                H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.MatchesBarcode(A) Select A).LastOrDefault
                MsgBox("Duplicate Barcode: '" & H.Lookup.Name.ItemCode & "' in Line Number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.IsDuplicateByCodeAndId(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("The item code: '" & NullOK(H.CurrentRow.Item("Item Code")) & "' is already existed. Line Number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.IsDuplicateByBarcodeAndId(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("The barcode: '" & NullOK(H.CurrentRow.Item("Barcode")) & "' is already existed. Line Number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            'Check invalid rows
            H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.IsInventoryExcluded(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("Invalid Inventory: '" & H.CurrentRow.Item("Inventory") & "' in Line Number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            H.CurrentRow = (From A As DataRow In H.CategoryTable.Rows Where H.IsDeliveryExcluded(A) Select A).FirstOrDefault
            If Not IsNothing(H.CurrentRow) Then
                MsgBox("Invalid Delivery: '" & H.CurrentRow.Item("Delivery") & "' in Line Number: " & H.CategoryTable.Rows.IndexOf(H.CurrentRow) + 2 & " in SHEET2", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            Call (From A As DataRow In H.ItemTable.Rows).ToList.ForEach(Sub(R) H.AddMasterItemRow(R))
            H.DefaultPriceCode = ""
            H.DefaultCurrency = "USD"

            Call (From A As DataRow In H.Data.Tables(9).Rows).ToList.ForEach(Sub(R) H.ReadDefaults(R))
            Call (From A As DataRow In H.CategoryTable.Rows).ToList.ForEach(Sub(R) H.AddItemRows(R))

            Call (From A As DataRow In R_UOM.Rows).ToList.ForEach(Sub(R) ImportUomRow(R))
            Call (From A As DataRow In R_DEP.Rows).ToList.ForEach(Sub(R) ImportDepartmentRow(R))
            H.ProcessedCount = 1
            H.CurrentIndex = _dataSet.Tables(0).Rows.Count


            Me.BeginInvoke(New UiCallback(AddressOf H.ResetProgress))
            _dataSet.Tables(0).AcceptChanges()
            Call (From A As DataRow In _dataSet.Tables(0).Rows).ToList.ForEach(Sub(R) H.ProcessRow(R))
            IsUpdateDatabase = True

            ExecuteProcedue("DORVOLIO_PRO_EXE_MT_ITE_MAIN_DEL_IMP", "P1", "'" & String.Join("','", (From B As DataRow In (H.ItemTable.Rows) Select NullOK(B.Item("Master Item ID")).Replace("\", "\\").Replace("'", "''")).ToArray) & "'", "P2", UID)

            Dim DbCommBd As MySqlCommandBuilder
            DbCommBd = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))

            DbCommBd = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(_dataSet.Tables(1))

            DbCommBd = New MySqlCommandBuilder(_dataAdapters(2))
            _dataAdapters(2).Update(_dataSet.Tables(2))

            DbCommBd = New MySqlCommandBuilder(_dataAdapters(3))
            _dataAdapters(3).Update(_dataSet.Tables(3))

            DbCommBd = New MySqlCommandBuilder(_dataAdapters(4))
            _dataAdapters(4).Update(_dataSet.Tables(4))

            DbCommBd = New MySqlCommandBuilder(_dataAdapters(5))
            _dataAdapters(5).Update(_dataSet.Tables(5))

            DbCommBd = New MySqlCommandBuilder(_dataAdapters(6))
            _dataAdapters(6).Update(_dataSet.Tables(6))

            DbCommBd = New MySqlCommandBuilder(_dataAdapters(7))
            _dataAdapters(7).Update(_dataSet.Tables(7))

            Call (From A As DataRow In H.Data.Tables(4).Rows).ToList.ForEach(Sub(R) ProcessSavedRow(R))
            Call (From A As DataRow In H.Data.Tables(8).Rows).ToList.ForEach(Sub(R) ProcessSavedItemRow(R))
            Me.BeginInvoke(New UiCallback(AddressOf H.FinishProgress))
            CloseForm("import")
        Catch ex As Exception
            Me.BeginInvoke(New UiCallback(AddressOf ResetImportProgress))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub


#End Region

End Class
