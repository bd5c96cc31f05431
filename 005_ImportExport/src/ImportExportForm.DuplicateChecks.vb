' Supplies the predicates, key builders, selectors and row copiers used to check imported
' spreadsheet rows for duplicates and copy them into `_dataSet`. The imports covered are items,
' vendor groups, customer groups, stock locations and assets. Key builders upper-case one column,
' or the first two, so grouping ignores letter case, and the HasDuplicate functions flag a group
' once it holds more than one row. Row copiers write into `_dataSet.Tables(0)`. The vendor and
' customer group copiers also add an account row to `Tables(1)`, so both tables need their columns
' before any copy runs. The error methods put the progress display back to its idle state with a
' failure message.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the column at index 1 by position, not by name. Spaces are trimmed first, so a cell
    ''' holding only blanks counts as blank.
    ''' </summary>
    Private Shared Function IsColumnOneBlank(row As DataRow) As Boolean
        Return NullOK(row(1)).Trim() = ""
    End Function

    ''' <summary>
    ''' Unlike `IsColumnOneBlank`, this does not trim, so a cell of spaces passes here.
    ''' </summary>
    Private Shared Function IsColumnOneFilled(row As DataRow) As Boolean
        Return NullOK(row(1)) <> ""
    End Function

    ''' <summary>
    ''' A DBNull cell becomes an empty string before `UCase`, so null cells and empty cells share
    ''' one key. Because of `UCase`, "ab12" and "AB12" also fall into the same group.
    ''' </summary>
    Private Shared Function ColumnOneKey(row As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(If(IsDBNull(row(1)), "", row(1))))
    End Function

    ''' <summary>
    ''' Returns the row unchanged, so a selector built from it keeps the whole DataRow rather than
    ''' one field.
    ''' </summary>
    Private Shared Function SelectColumnOneRow(row As DataRow) As DataRow
        Return row
    End Function

    ''' <summary>
    ''' Pairs a key with the rows that share it, matching the shape of a GroupBy result selector.
    ''' </summary>
    Private Shared Function CreateColumnOneGroup(key As GroupKey(Of Object), rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    ''' <summary>
    ''' A group counts as a duplicate only when it has at least two rows and its key's `ItemCode` is
    ''' not empty. `And` evaluates both sides, so `ItemCode` is read even for single-row groups.
    ''' </summary>
    Private Shared Function HasDuplicateItemCode(group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        Return group.NameGroup.Count() > 1 And group.Name.ItemCode <> ""
    End Function

    Private Shared Function SelectItemRow(row As DataRow) As DataRow
        Return row
    End Function

    ''' <summary>
    ''' Copies by column index, so the source row must have at least as many columns as `Tables(0)`,
    ''' in the same order. Date and time columns take DBNull when the cell is not a date. Double,
    ''' Decimal and Integer columns take 0 when the cell is not numeric. For example, "abc" in a
    ''' Double column stores 0, while "12.5" is kept and converted on assignment. Other column types
    ''' copy the value as is.
    ''' </summary>
    Private Sub CopyItemRowToTable(row As DataRow)
        Dim newRow As DataRow = _dataSet.Tables(0).NewRow()
        For i As Integer = 0 To _dataSet.Tables(0).Columns.Count - 1
            Dim columnType As Type = _dataSet.Tables(0).Columns(i).DataType
            If columnType = GetType(DateTime) OrElse columnType = GetType(TimeSpan) Then
                newRow(i) = If(IsDate(row(i)), row(i), DBNull.Value)
            ElseIf columnType = GetType(Double) OrElse columnType = GetType(Decimal) OrElse columnType = GetType(Integer) Then
                newRow(i) = If(IsNumeric(row(i)), row(i), 0)
            Else
                newRow(i) = row(i)
            End If
        Next
        ' The row only joins the table here, after every column is filled.
        _dataSet.Tables(0).Rows.Add(newRow)
    End Sub

    ''' <summary>
    ''' Clears the percent text and zeroes the indicator, so no partial progress is left on screen
    ''' beside the failure message.
    ''' </summary>
    Private Sub ShowItemImportError()
        lblLoading.Text = "Operation not completed. There are some errors in excel file."
        PercentLabel.Text = ""
        ProgressIndicator.Value = 0
    End Sub

    ''' <summary>
    ''' Looks the column up by name, so the source table must have a "Vendor Group Name" column or
    ''' the lookup throws.
    ''' </summary>
    Private Shared Function IsVendorGroupNameBlank(row As DataRow) As Boolean
        Return NullOK(row("Vendor Group Name")).Trim() = ""
    End Function

    Private Shared Function IsVendorGroupNameFilled(row As DataRow) As Boolean
        Return NullOK(row("Vendor Group Name")) <> ""
    End Function

    ''' <summary>
    ''' Works like `ColumnOneKey`, but on the named vendor group column.
    ''' </summary>
    Private Shared Function VendorGroupNameKey(row As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(If(IsDBNull(row("Vendor Group Name")), "", row("Vendor Group Name"))))
    End Function

    Private Shared Function SelectVendorGroupRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function CreateVendorGroupGroup(key As GroupKey(Of Object), rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    ''' <summary>
    ''' Same rule as `HasDuplicateItemCode`: more than one row and a non-empty key.
    ''' </summary>
    Private Shared Function HasDuplicateVendorGroupItems(group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        Return group.NameGroup.Count() > 1 And group.Name.ItemCode <> ""
    End Function

    Private Shared Function SelectVendorGroupItemRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function SelectVendorGroupAccountRow(row As DataRow) As DataRow
        Return row
    End Function

    ''' <summary>
    ''' Uses the same type-driven copy into `Tables(0)` as `CopyItemRowToTable`.
    ''' </summary>
    Private Sub ImportVendorGroupRows(row As DataRow)
        Dim newRow As DataRow = _dataSet.Tables(0).NewRow()
        For i As Integer = 0 To _dataSet.Tables(0).Columns.Count - 1
            Dim columnType As Type = _dataSet.Tables(0).Columns(i).DataType
            If columnType = GetType(DateTime) OrElse columnType = GetType(TimeSpan) Then
                newRow(i) = If(IsDate(row(i)), row(i), DBNull.Value)
            ElseIf columnType = GetType(Double) OrElse columnType = GetType(Decimal) OrElse columnType = GetType(Integer) Then
                newRow(i) = If(IsNumeric(row(i)), row(i), 0)
            Else
                newRow(i) = row(i)
            End If
        Next
        _dataSet.Tables(0).Rows.Add(newRow)
        ' Adds a positional row, so `Tables(1)` needs at least four columns in this order.
        ' "AP-GRO" marks the row as vendor-group linked, and the vendor group code and payable
        ' account follow. A missing "Vendor Group Code" or "Payable Account" column throws after
        ' the `Tables(0)` row was already added.
        _dataSet.Tables(1).Rows.Add("AP-GRO", row("Vendor Group Code"), "NA", NullOK(row("Payable Account")))
    End Sub

    Private Sub ShowVendorGroupImportError()
        lblLoading.Text = "Operation not completed. There are some errors in excel file."
        PercentLabel.Text = ""
        ProgressIndicator.Value = 0
    End Sub

    Private Shared Function IsCustomerGroupNameBlank(row As DataRow) As Boolean
        Return NullOK(row("Customer Group Name")).Trim() = ""
    End Function

    Private Shared Function IsCustomerGroupNameFilled(row As DataRow) As Boolean
        Return NullOK(row("Customer Group Name")) <> ""
    End Function

    ''' <summary>
    ''' Same case-folding and null-to-empty rule as the other key builders, on "Customer Group
    ''' Name".
    ''' </summary>
    Private Shared Function CustomerGroupNameKey(row As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(If(IsDBNull(row("Customer Group Name")), "", row("Customer Group Name"))))
    End Function

    Private Shared Function SelectCustomerGroupRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function CreateCustomerGroupGroup(key As GroupKey(Of Object), rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    Private Shared Function HasDuplicateCustomerGroupItems(group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        Return group.NameGroup.Count() > 1 And group.Name.ItemCode <> ""
    End Function

    Private Shared Function SelectCustomerGroupItemRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function SelectCustomerGroupAccountRow(row As DataRow) As DataRow
        Return row
    End Function

    ''' <summary>
    ''' Mirrors `ImportVendorGroupRows`, but for customer groups.
    ''' </summary>
    Private Sub ImportCustomerGroupRows(row As DataRow)
        Dim newRow As DataRow = _dataSet.Tables(0).NewRow()
        For i As Integer = 0 To _dataSet.Tables(0).Columns.Count - 1
            Dim columnType As Type = _dataSet.Tables(0).Columns(i).DataType
            If columnType = GetType(DateTime) OrElse columnType = GetType(TimeSpan) Then
                newRow(i) = If(IsDate(row(i)), row(i), DBNull.Value)
            ElseIf columnType = GetType(Double) OrElse columnType = GetType(Decimal) OrElse columnType = GetType(Integer) Then
                newRow(i) = If(IsNumeric(row(i)), row(i), 0)
            Else
                newRow(i) = row(i)
            End If
        Next
        _dataSet.Tables(0).Rows.Add(newRow)
        ' Writes "AR-GRO" with the customer group code and receivable account. Column order in
        ' `Tables(1)` must match the vendor case.
        _dataSet.Tables(1).Rows.Add("AR-GRO", row("Customer Group Code"), "NA", NullOK(row("Receivable Account")))
    End Sub

    Private Sub ShowCustomerGroupImportError()
        lblLoading.Text = "Operation not completed. There are some errors in excel file."
        PercentLabel.Text = ""
        ProgressIndicator.Value = 0
    End Sub

    Private Shared Function SelectLocationRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function SelectStockRow(row As DataRow) As DataRow
        Return row
    End Function

    ''' <summary>
    ''' Builds a two-part key from columns 0 and 1, each upper-cased. Rows ("a","x") and ("A","X")
    ''' give equal parts and group together.
    ''' </summary>
    Private Shared Function PairKeyOfFirstTwoColumns(row As DataRow) As CodePair(Of Object, Object)
        Return New CodePair(Of Object, Object)(UCase(NullOK(row(0))), UCase(NullOK(row(1))))
    End Function

    Private Shared Function SelectPairRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function CreatePairGroup(key As CodePair(Of Object, Object), rows As IEnumerable(Of DataRow)) As RowGroup(Of CodePair(Of Object, Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of CodePair(Of Object, Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    ''' <summary>
    ''' Unlike the single-column checks, there is no empty-key exclusion here. Two rows whose first
    ''' two columns are both blank are reported as duplicates.
    ''' </summary>
    Private Shared Function HasDuplicatePairs(group As RowGroup(Of CodePair(Of Object, Object), IEnumerable(Of DataRow))) As Boolean
        Return group.NameGroup.Count() > 1
    End Function

    Private Shared Function SelectPairItemRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function SelectPairLocationRow(row As DataRow) As DataRow
        Return row
    End Function

    ''' <summary>
    ''' Values go in by position: POS location, item, then stock location. `Tables(0)` columns must
    ''' follow that order.
    ''' </summary>
    Private Sub AddStockLocationRow(row As DataRow)
        _dataSet.Tables(0).Rows.Add(row("POS Location Id"), row("Item Id"), row("Stock Location Id"))
    End Sub

    Private Sub ShowStockLocationImportError()
        lblLoading.Text = "Operation not completed. There are some errors in excel file."
        PercentLabel.Text = ""
        ProgressIndicator.Value = 0
    End Sub

    ''' <summary>
    ''' The value is upper-cased before the compare, so "***new***" also matches.
    ''' </summary>
    Private Shared Function IsAssetIdNewMarker(row As DataRow) As Boolean
        Return NullOK(row("Asset ID")).ToUpper() = "***NEW***"
    End Function

    Private Shared Function IsItemCodeFilled(row As DataRow) As Boolean
        Return NullOK(row("Item Code")) <> ""
    End Function

    ''' <summary>
    ''' DBNull and empty item codes collapse to the same key. Callers that filter with
    ''' `IsItemCodeFilled` first keep blanks out of the grouping.
    ''' </summary>
    Private Shared Function ItemCodeKey(row As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(If(IsDBNull(row("Item Code")), "", row("Item Code"))))
    End Function

    Private Shared Function SelectItemCodeRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function CreateItemCodeGroup(key As GroupKey(Of Object), rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    Private Shared Function HasDuplicateItemCodeGroup(group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        ' The `ItemCode` check stops a group of blank keys from being reported.
        Return group.NameGroup.Count() > 1 And group.Name.ItemCode <> ""
    End Function

    Private Shared Function SelectItemCodeGroupRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function IsBarcodeFilled(row As DataRow) As Boolean
        Return NullOK(row("Barcode")) <> ""
    End Function

    ''' <summary>
    ''' Barcodes are compared without regard to case, like the other text keys.
    ''' </summary>
    Private Shared Function BarcodeKey(row As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(If(IsDBNull(row("Barcode")), "", row("Barcode"))))
    End Function

    Private Shared Function SelectBarcodeRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function CreateBarcodeGroup(key As GroupKey(Of Object), rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    Private Shared Function HasDuplicateBarcodes(group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        ' Reads the key through `ItemCode`, just as the other single-key groups do.
        Return group.NameGroup.Count() > 1 And group.Name.ItemCode <> ""
    End Function

    Private Shared Function SelectBarcodeItemRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function SelectBarcodeGroupRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function SelectAssetRow(row As DataRow) As DataRow
        Return row
    End Function

    ''' <summary>
    ''' Trims before comparing, so an asset name of only spaces counts as blank.
    ''' </summary>
    Private Shared Function IsAssetNameBlank(row As DataRow) As Boolean
        Return NullOK(row("Asset Name")).Trim() = ""
    End Function

    Private Shared Function IsAssetNameFilled(row As DataRow) As Boolean
        Return NullOK(row("Asset Name")) <> ""
    End Function

    ''' <summary>
    ''' Groups asset names case-insensitively, and null names share the empty key.
    ''' </summary>
    Private Shared Function AssetNameKey(row As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(If(IsDBNull(row("Asset Name")), "", row("Asset Name"))))
    End Function

    Private Shared Function SelectAssetNameRow(row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function CreateAssetNameGroup(key As GroupKey(Of Object), rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    Private Shared Function HasDuplicateAssetNames(group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        ' Flags any asset name used by two or more rows, unless the key is empty.
        Return group.NameGroup.Count() > 1 And group.Name.ItemCode <> ""
    End Function

    Private Shared Function SelectAssetNameGroupRow(row As DataRow) As DataRow
        Return row
    End Function
End Class
