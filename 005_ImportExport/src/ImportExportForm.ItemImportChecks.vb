' Holds the checks and row builders for an item import: predicates test each incoming row against
' lookup tables in Data, and builder methods write master, detail, attribute, item, unit and price
' rows into Owner._dataSet. AssignItemId builds item numbers from per-prefix counters kept in
' Data.Tables(4), so it changes shared state on every call. ReadDefaults fills DefaultCurrency and
' DefaultPriceCode, which AddItemRows later writes into price rows, so config rows must be read
' before items are added. ProcessRow marks each row's state and posts progress updates to the
' form; ResetProgress sets the bar's range before the rows are processed and FinishProgress fills
' it at the end.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports OfficeOpenXml
Imports CustomClass

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Partial Friend Class ItemImportContext

        ''' <summary>
        ''' True when Data.Tables(4) has no row keyed by this prefix; Rows.Find needs that table to
        ''' have a primary key.
        ''' </summary>
        Public Function IsMissingPrefix(ByVal r As DataRow) As Boolean
            Return IsNothing(Data.Tables(4).Rows.Find(r("Prefix Item Detail")))
        End Function

        Public Sub AssignItemId(ByVal r As DataRow)
            ' The prefix is taken from the master item in ItemTable, not from the import row
            ' itself.
            Dim prefixRow As DataRow = Data.Tables(4).Rows.Find(ItemTable.Rows.Find(r("Master Item ID"))("Prefix Item Detail"))
            If IsNothing(prefixRow) Then
                prefixRow = Data.Tables(4).Rows.Find("DEFAULT")
                If IsNothing(prefixRow) Then
                    ' With neither the item's prefix nor a DEFAULT prefix, the row is stored in
                    ' CurrentRow and its Item ID is left unchanged.
                    CurrentRow = r
                    Return
                End If
                r("Prefix Item Detail") = "DEFAULT"
            End If
            ' The ID is the prefix text followed by the counter, zero-padded to int_length digits:
            ' var_id "AB", int_lastid 7 and int_length 4 give "AB0007".
            r("Item ID") = prefixRow("var_id") & Format(prefixRow("int_lastid"), "D" & prefixRow("int_length"))
            ' Raising the shared counter gives the next row with this prefix "AB0008", so IDs
            ' depend on the order in which rows are assigned.
            prefixRow("int_lastid") += 1
        End Sub

        Public Function ItemExists(ByVal r As DataRow) As Boolean
            Return Not IsNothing(Data.Tables(5).Rows.Find(r("Item ID")))
        End Function

        ''' <summary>
        ''' Each of these four checks uppercases a different import column and compares it with the
        ''' same Lookup.Name.ItemCode value.
        ''' </summary>
        Public Function MatchesItemCode(ByVal r As DataRow) As Boolean
            Return UCase(NullOK(r("Item ID"))) = Lookup.Name.ItemCode
        End Function

        Public Function MatchesItemName(ByVal r As DataRow) As Boolean
            Return UCase(NullOK(r("Item Name"))) = Lookup.Name.ItemCode
        End Function

        Public Function MatchesItemCodeColumn(ByVal r As DataRow) As Boolean
            Return UCase(NullOK(r("Item Code"))) = Lookup.Name.ItemCode
        End Function

        Public Function MatchesBarcode(ByVal r As DataRow) As Boolean
            Return UCase(NullOK(r("Barcode"))) = Lookup.Name.ItemCode
        End Function

        ''' <summary>
        ''' Reports a clash when another item already uses this Item Code; an empty code is never a
        ''' clash.
        ''' </summary>
        Public Function IsDuplicateByCodeAndId(ByVal r As DataRow) As Boolean
            Dim filter As New ItemCodeFilter
            With filter
                .ItemCode = NullOK(r("Item Code")).ToUpper()
                .ItemId = NullOK(r("Item ID")).ToUpper()
                ' When the ID is already a key in Data.Tables(0), the item's own row is excluded
                ' from the search so it does not match itself.
                If Not IsNothing(Data.Tables(0).Rows.Find(.ItemId)) Then

                    ' And evaluates both sides, so Data.Tables(5) is scanned even when the code is
                    ' empty, but the result is still False.
                    If .ItemCode <> "" And Not IsNothing(Data.Tables(5).Rows.Cast(Of DataRow)().
                    Where(AddressOf .MatchesCodeRow).FirstOrDefault) Then
                        Return True
                    End If
                Else

                    ' For an ID not yet known, any row whose var_itemcode equals the uppercased
                    ' code counts; that column is not uppercased here.
                    If .ItemCode <> "" And Not IsNothing(Data.Tables(5).Rows.Cast(Of DataRow)().
                    Where(AddressOf .MatchesItemCodeText).FirstOrDefault) Then
                        Return True
                    End If
                End If
            End With
            Return False
        End Function

        ''' <summary>
        ''' Applies the same two-branch test as IsDuplicateByCodeAndId to Barcode and var_barcode.
        ''' </summary>
        Public Function IsDuplicateByBarcodeAndId(ByVal r As DataRow) As Boolean
            Dim filter As New BarcodeFilter
            With filter
                .Barcode = NullOK(r("Barcode")).ToUpper()
                .BarcodeItemId = NullOK(r("Item ID")).ToUpper()

                If Not IsNothing(Data.Tables(0).Rows.Find(.BarcodeItemId)) Then

                    If .Barcode <> "" And Not IsNothing(Data.Tables(5).Rows.Cast(Of DataRow)().
                    Where(AddressOf .MatchesBarcodeRow).FirstOrDefault) Then
                        Return True
                    End If
                Else

                    If .Barcode <> "" And Not IsNothing(Data.Tables(5).Rows.Cast(Of DataRow)().
                    Where(AddressOf .MatchesBarcodeText).FirstOrDefault) Then
                        Return True
                    End If
                End If
            End With
            Return False
        End Function

        Public Function IsInventoryExcluded(ByVal r As DataRow) As Boolean
            ' True when the Inventory value is absent from ExcludedValues; IsDeliveryExcluded
            ' tests Delivery the same way.
            Return Not ExcludedValues.Contains(NullOK(r("Inventory")))
        End Function

        Public Function IsDeliveryExcluded(ByVal r As DataRow) As Boolean
            Return Not ExcludedValues.Contains(NullOK(r("Delivery")))
        End Function

        Public Sub AddMasterItemRow(ByVal Dr As DataRow)
            ' An existing master row decides whether the audit fields record a new item or a
            ' change to a known one.
            Dim drm = Data.Tables(0).Rows.Find(Dr("Master Item ID"))
            If IsNothing(drm) Then

                ' The category ID is column 0 of the Data.Tables(1) row keyed by Last Category
                ' Name; a name with no such row makes Find return Nothing and the indexing throws.
                Owner._dataSet.Tables(0).Rows.Add(Dr("Master Item ID"), Dr("Master Item Name"), Dr("Uom ID"), Dr("Group ID"), Data.Tables(1).Rows.Find(New Object() {Dr("Last Category Name")})(0),
                                     Dr("Inactive"), Dr("Prefix Item Detail"), UID, Nothing, Now, Nothing)
            Else

                ' Keeps the first creator and creation date and records UID and Now as the latest
                ' change.
                Owner._dataSet.Tables(0).Rows.Add(Dr("Master Item ID"), Dr("Master Item Name"), Dr("Uom ID"), Dr("Group ID"), Data.Tables(1).Rows.Find(New Object() {Dr("Last Category Name")})(0),
                                     Dr("Inactive"), Dr("Prefix Item Detail"), drm("var_create"), UID, drm("dat_created"), Now)
            End If

        End Sub

        ''' <summary>
        ''' Column 0 holds the setting name, matched without regard to case, and column 1 holds its
        ''' value; other names are ignored.
        ''' </summary>
        Public Sub ReadDefaults(ByVal Dr As DataRow)
            Dim varConfigName = NullOK(Dr(0)).ToUpper
            Select Case varConfigName
                Case "DEFAULTCURRENCY"
                    DefaultCurrency = CStr(Dr(1))
                Case "DEFAULTPRICECODE"
                    DefaultPriceCode = CStr(Dr(1))
            End Select
        End Sub

        Public Sub AddItemRows(ByVal Dr As DataRow)
            Dim importer As New RowImporter
            importer.Owner = Me
            importer.SourceRow = Dr
            ' Rows whose master item is not in ItemTable add nothing to any output table.
            Dim MasterDr = ItemTable.Rows.Find(New Object() {importer.SourceRow("Master Item ID")})
            If Not IsNothing(MasterDr) Then

                Owner._dataSet.Tables(1).Rows.Add(importer.SourceRow("Master Item ID"), importer.SourceRow("Item ID"), importer.SourceRow("Item Name"), importer.SourceRow("Inventory"),
                                    importer.SourceRow("Delivery"), importer.SourceRow("Min Delivery"), importer.SourceRow("Max Delivery"))

                ' Each CategoryTable column after index 10 is treated as an extra attribute; those
                ' columns index SourceRow directly, so SourceRow must be a row of CategoryTable.
                CategoryTable.Columns.Cast(Of DataColumn)().Where(AddressOf importer.HasExtraColumn).ToList().ForEach(AddressOf importer.CopyColumnValue)

                Dim mDtr As DataRow
                mDtr = Data.Tables(5).Rows.Find(importer.SourceRow("Item ID"))
                ' New rows record the creator and creation time. Existing rows keep the first
                ' creator and date and record UID and now as the last change.
                ' The item is named as MT_ITE_MAIN names it: the main item's name, a space, its own.
                If IsNothing(mDtr) Then
                    Owner._dataSet.Tables(5).Rows.Add(importer.SourceRow("Item ID"), MasterDr("Master Item Name") & " " & NullOK(importer.SourceRow("Item Name")), "Inventory Part", MasterDr("Group ID"), MasterDr("Uom ID"),
                                         importer.SourceRow("Barcode"), importer.SourceRow("Item Code"), importer.SourceRow("Master Item ID"), MasterDr("Prefix Item Detail"),
                                          importer.SourceRow("Image Name"), UID, Nothing, Now, Nothing)
                Else
                    Owner._dataSet.Tables(5).Rows.Add(importer.SourceRow("Item ID"), MasterDr("Master Item Name") & " " & NullOK(importer.SourceRow("Item Name")), "Inventory Part", MasterDr("Group ID"), MasterDr("Uom ID"),
                                         importer.SourceRow("Barcode"), importer.SourceRow("Item Code"), importer.SourceRow("Master Item ID"), MasterDr("Prefix Item Detail"),
                                          importer.SourceRow("Image Name"), mDtr("var_create"), UID, mDtr("dat_create"), Now)
                End If

                ' Each item gets one unit row for the master's unit, with all five numeric fields
                ' set to 1.
                Owner._dataSet.Tables(6).Rows.Add(importer.SourceRow("Item ID"), MasterDr("Uom ID"), 1, 1, 1, 1, 1)
                ' The price row takes its price code and currency from ReadDefaults and its price
                ' from the Price column.
                Owner._dataSet.Tables(7).Rows.Add(importer.SourceRow("Item ID"), DefaultPriceCode, MasterDr("Uom ID"), DefaultCurrency, 1, importer.SourceRow("Price"))

            End If

        End Sub

        Public Sub ResetProgress()
            Owner.ProgressIndicator.Value = 0
            ' The bar's maximum equals CurrentIndex, and each ProcessRow later adds 1, so no more
            ' than CurrentIndex rows may be processed.
            Owner.ProgressIndicator.Maximum = CurrentIndex
        End Sub

        Public Sub ProcessRow(ByVal Dr As DataRow)
            ' BeginInvoke queues the label update on the UI thread and returns at once, so the
            ' update may run after ProcessedCount has grown.
            Owner.BeginInvoke(New UiCallback(AddressOf UpdateProgressLabel))
            ProcessedCount += 1
            If Owner.UpdateModeRadio.Checked Then
                ' In update mode, rows whose first column matches Data.Tables(0) become Modified
                ' and the rest become Added; SetAdded and SetModified throw unless the row is
                ' Unchanged.
                If (Not IsNothing(Data.Tables(0).Rows.Find(Dr(0)))) Then
                    Dr.SetModified()
                Else
                    Dr.SetAdded()
                End If
            Else
                ' In insert mode only new rows are marked, and existing ones keep their state.
                If (IsNothing(Data.Tables(0).Rows.Find(Dr(0)))) Then
                    Dr.SetAdded()
                End If
            End If
            ' Pauses the worker for about a millisecond per row, giving the UI thread a chance to
            ' run the queued updates.
            System.Threading.Thread.Sleep(1)
        End Sub

        Public Sub UpdateProgressLabel()
            ' Shows ProcessedCount - 1 as the number done: with a count of 51 and CurrentIndex
            ' 200, the label reads 50 of 200.
            Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & ProcessedCount - 1 & " of " & CurrentIndex & " records"
            ' The / operator divides as Double, so 50 * 100 / 200 gives "25 %", and a zero
            ' CurrentIndex yields NaN or Infinity text, not an exception.
            Owner.PercentLabel.Text = (((ProcessedCount - 1) * 100) / CurrentIndex).ToString("0.##") & " %"
            Owner.ProgressIndicator.Value += 1
        End Sub

        Public Sub FinishProgress()
            Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & ProcessedCount - 1 & " of " & CurrentIndex & " records"
            Owner.PercentLabel.Text = (((ProcessedCount - 1) * 100) / CurrentIndex).ToString("0.##") & " %"
            ' Sets the bar to its maximum instead of adding 1, so it shows full whatever
            ' increments are still queued.
            Owner.ProgressIndicator.Value = Owner.ProgressIndicator.Maximum
        End Sub

        ''' <summary>
        ''' Holds the search values in fields so its methods can be passed to Where with AddressOf.
        ''' </summary>
        Friend Class ItemCodeFilter
            Public ItemCode As String
            Public ItemId As String

            Public Function MatchesCodeRow(ByVal r2 As DataRow) As Boolean
                ' Uppercases both sides and skips the row whose var_id equals ItemId.
                Return UCase(r2("var_id")) <> ItemId And UCase(NullOK(r2("var_itemcode"))) = ItemCode
            End Function

            Public Function MatchesItemCodeText(ByVal r2 As DataRow) As Boolean
                Return NullOK(r2("var_itemcode")) = ItemCode
            End Function
        End Class

        ''' <summary>
        ''' Plays the same role as ItemCodeFilter for barcodes.
        ''' </summary>
        Friend Class BarcodeFilter
            Public Barcode As String
            Public BarcodeItemId As String

            Public Function MatchesBarcodeRow(ByVal r2 As DataRow) As Boolean
                Return UCase(r2("var_id")) <> BarcodeItemId And UCase(NullOK(r2("var_barcode"))) = Barcode
            End Function

            Public Function MatchesBarcodeText(ByVal r2 As DataRow) As Boolean
                Return NullOK(r2("var_barcode")) = Barcode
            End Function
        End Class

        ''' <summary>
        ''' Pairs one source row with its context so that CopyColumnValue and HasExtraColumn can be
        ''' used as delegates.
        ''' </summary>
        Friend Class RowImporter
            Public SourceRow As DataRow
            Public Owner As ItemImportContext

            Public Sub CopyColumnValue(ByVal cl As DataColumn)
                ' Empty values add no attribute row.
                If NullOK(SourceRow(cl)) <> "" Then
                    ' The attribute ID is column 0 of the Data.Tables(6) row keyed by the column's
                    ' name, so each extra column name must be a key there.
                    Owner.Owner._dataSet.Tables(2).Rows.Add(SourceRow("Master Item ID"), SourceRow("Item ID"),
                                                            SourceRow(cl), Owner.Data.Tables(6).Rows.Find(New Object() {cl.ColumnName})(0))
                End If
            End Sub

            Public Function HasExtraColumn(ByVal cl As DataColumn) As Boolean
                Return Owner.CategoryTable.Columns.IndexOf(cl) > 10
            End Function
        End Class
    End Class

    Partial Friend Class UnusedOptionalFieldImportContext
        ''' <summary>
        ''' These public fields have no initializers, so each is Nothing or zero until a caller sets
        ''' it.
        ''' </summary>
        Public ExcludedFields As String()
        Public ItemsTable As DataTable
        Public ExistingTable As DataTable
        Public SourceDataSet As DataSet
        Public ItemRowLookup As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Public Total As Integer
        Public Count As Integer
        Public Excluded As String()
        Public Form As SYS_IE
    End Class

End Class
