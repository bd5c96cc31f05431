' Imports a POS accounts-receivable invoice workbook into the form's three working tables and
' saves them through the form's data adapters. IMP_AR_IN_POS fills a PosInvoiceImportContext with
' lookup tables from a stored procedure, copies of the form's dataset tables, three Excel sheets
' and numeric settings. It then hands invoice rows to the context, checks the sheets row by row
' and stops at the first failure. If every check passes, it marks entry rows as added, modified or
' left alone, prepares the two child tables, and writes them to the database in a fixed order.
' Progress is shown by callbacks queued on the UI thread.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class SYS_IE
    Inherits Form

#Region "Variables"
    ' Refer form

#End Region

#Region "AR INVOICE"

    ''' <summary>
    ''' Runs the whole import and either closes the form with "import" or calls EndProcess after a
    ''' validation message or an exception; every exit path runs one of the two.
    ''' </summary>
    Public Sub IMP_AR_IN_POS()
        Try
            ' IMP_AR_IN_POS
            Dim context As New PosInvoiceImportContext
            ' The context carries all shared state, and the validation predicates and row
            ' callbacks below read it, so it must be fully filled before they run.
            context.ParentForm = Me
            ' The procedure's result set is used by table index throughout: tables 0 to 7 and 9 to
            ' 11 are keyed lookups, 8 holds precision settings and 12 holds payment-method rows.
            context.LookupDataSet = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)

            ' Keys make Rows.Find usable; table 0 has a two-column key, and the entry loop below
            ' looks it up with an id and the literal "Open".
            context.LookupDataSet.Tables(0).PrimaryKey = {context.LookupDataSet.Tables(0).Columns(0), context.LookupDataSet.Tables(0).Columns(1)}   ' PRIMARY KEY
            context.LookupDataSet.Tables(1).PrimaryKey = {context.LookupDataSet.Tables(1).Columns(0)}                                            ' PRIMARY KEY
            context.LookupDataSet.Tables(2).PrimaryKey = {context.LookupDataSet.Tables(2).Columns(0)}                                            ' PRIMARY KEY
            context.LookupDataSet.Tables(3).PrimaryKey = {context.LookupDataSet.Tables(3).Columns(0)}                                            ' PRIMARY KEY
            context.LookupDataSet.Tables(4).PrimaryKey = {context.LookupDataSet.Tables(4).Columns(0)}                                            ' PRIMARY KEY
            context.LookupDataSet.Tables(5).PrimaryKey = {context.LookupDataSet.Tables(5).Columns(0)}                                            ' PRIMARY KEY
            ' Table 6 also gets a two-column key, so a Find on it needs both values in column
            ' order.
            context.LookupDataSet.Tables(6).PrimaryKey = {context.LookupDataSet.Tables(6).Columns(0), context.LookupDataSet.Tables(6).Columns(1)}   ' PRIMARY KEY
            context.LookupDataSet.Tables(7).PrimaryKey = {context.LookupDataSet.Tables(7).Columns(0)}                                            ' PRIMARY KEY
            ' Table 8 gets no key because only its first row is read, as a settings row.
            context.LookupDataSet.Tables(9).PrimaryKey = {context.LookupDataSet.Tables(9).Columns(0)}                                            ' PRIMARY KEY
            context.LookupDataSet.Tables(10).PrimaryKey = {context.LookupDataSet.Tables(10).Columns(0)}                                          ' PRIMARY KEY
            context.LookupDataSet.Tables(11).PrimaryKey = {context.LookupDataSet.Tables(11).Columns(0)}                                          ' PRIMARY KEY

            ' Copies are edited so the form's own dataset stays untouched until the adapters write
            ' the copies.
            context.EntryTable = _dataSet.Tables(0).Copy
            context.FundingTable = _dataSet.Tables(1).Copy
            context.DetailTable = _dataSet.Tables(2).Copy

            ' The three sheets are read by fixed names, so a workbook missing any of them cannot
            ' pass this point.
            context.InvoiceSheet = ExcelToDatatable(FilePath, "SHEET1")
            context.SourceTable = ExcelToDatatable(FilePath, "SHEET2")
            context.ReferenceTable = ExcelToDatatable(FilePath, "SHEET3")

            ' These defaults apply when table 8 is empty; for example, QuantityDecimals stays 5
            ' and ConversionPrecision stays 2.0.
            context.CurrencyRow = Nothing
            context.QuantityDecimals = 5
            Dim profit_max_price As Integer = 6
            context.ConversionPrecision = 2.0
            context.PriceLevel = 6
            context.AmountPrecision = 2.0
            context.ExchangeRateDecimals = 6

            ' Only the first settings row is used; any further rows are ignored.
            If context.LookupDataSet.Tables(8).Rows.Count > 0 Then
                context.QuantityDecimals = context.LookupDataSet.Tables(8).AsEnumerable.ElementAtOrDefault(0)("int_qty")
                profit_max_price = context.LookupDataSet.Tables(8).AsEnumerable.ElementAtOrDefault(0)("int_price")
                ' ConversionPrecision is overwritten from the int_amt column, while PriceLevel,
                ' AmountPrecision and ExchangeRateDecimals keep their fixed values.
                context.ConversionPrecision = context.LookupDataSet.Tables(8).AsEnumerable.ElementAtOrDefault(0)("int_amt")
            End If

            Dim ar As New CustomClass.DORVOLIOHardware
            context.ReferenceCode = ar.GetDriveSerialNumber
            ' SecondaryAmount stays 0.00025 only if table 12 has no rows.
            context.SecondaryAmount = 0.00025
            ' The always-true filter makes this the first row of table 12, or Nothing when the
            ' table is empty.
            context.FirstPaymentMethodRow = context.LookupDataSet.Tables(12).Rows.Cast(Of DataRow).Where(Function(x) True).FirstOrDefault

            If Not IsNothing(context.FirstPaymentMethodRow) Then context.SecondaryAmount = context.FirstPaymentMethodRow("dou_rate")

            ' PostEntry runs once per invoice row, in sheet order, before any validation.
            context.InvoiceSheet.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf context.PostEntry)

            ' If PostEntry set Saved on the context, the import ends here and none of the checks
            ' or writes below run.
            If context.Saved Then EndProcess() : Exit Sub

            Dim row As DataRow

            '=========================================================================================================
            ' InvoiceSheet
            '=========================================================================================================
            row = context.InvoiceSheet.Rows.Cast(Of DataRow).Where(AddressOf context.IsPostedOrDeleted).Select(Function(x) x).FirstOrDefault
            ' Each check reports only the first offending row and stops; column numbers are
            ' 1-based and record numbers add 2, so the row at index 0 is reported as record 2, the
            ' first row under the header.
            If Not IsNothing(row) Then
                MsgBox("The entry no: '" + NullOK(row.Item("Entry No")) + "'" + " is already posted or deleted." + vbNewLine + "- Column Number: " + (context.InvoiceSheet.Columns.IndexOf("Entry No") + 1).ToString + vbNewLine + "- Record Number: " + (context.InvoiceSheet.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            ' The allowed type names are set here, just before IsUnknownType reads them.
            context.types = New String() {"Retails", "Dine In", "Take Away"}

            row = context.InvoiceSheet.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownType).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The type: '" + NullOK(row.Item("Type")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (context.InvoiceSheet.Columns.IndexOf("Type") + 1).ToString + vbNewLine + "- Record Number: " + (context.InvoiceSheet.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            ' The checks run in a fixed order (posted, type, customer, employee, price code,
            ' location), so a row with several faults is reported for the first one only.
            row = context.InvoiceSheet.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownCustomer).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The customer id: '" + NullOK(row.Item("Customer ID")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (context.InvoiceSheet.Columns.IndexOf("Customer ID") + 1).ToString + vbNewLine + "- Record Number: " + (context.InvoiceSheet.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = context.InvoiceSheet.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownEmployee).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The employee id: '" + NullOK(row.Item("Employee ID")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (context.InvoiceSheet.Columns.IndexOf("Employee ID") + 1).ToString + vbNewLine + "- Record Number: " + (context.InvoiceSheet.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = context.InvoiceSheet.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownPriceCode).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The price code: '" + NullOK(row.Item("Price Code")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (context.InvoiceSheet.Columns.IndexOf("Price Code") + 1).ToString + vbNewLine + "- Record Number: " + (context.InvoiceSheet.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = context.InvoiceSheet.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownHeaderLocation).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The location id: '" + NullOK(row.Item("Location ID")) + "'" + " is not found in Sheet1." + vbNewLine + "- Column Number : " + (context.InvoiceSheet.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine + "- Record Number : " + (context.InvoiceSheet.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            '=========================================================================================================
            ' SourceTable
            '=========================================================================================================
            row = context.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownLocation).Select(Function(x) x).FirstOrDefault
            ' Sheet2 is checked against its own location, item and unit columns, and its messages
            ' name Sheet2 so they are not confused with the Sheet1 location check.
            If Not IsNothing(row) Then
                MsgBox("The location id: '" + NullOK(row.Item("Location ID")) + "'" + " is not found in Sheet2." + vbNewLine + "- Column Number : " + (context.SourceTable.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine + "- Record Number : " + (context.SourceTable.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = context.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownItem).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The item id: '" + NullOK(row.Item("Item ID")) + "'" + " is not found in Sheet2." + vbNewLine + "- Column Number : " + (context.SourceTable.Columns.IndexOf("Item ID") + 1).ToString + vbNewLine + "- Record Number : " + (context.SourceTable.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            ' Distinct compares row references here, so it does not change which row
            ' FirstOrDefault returns.
            row = context.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf context.IsUnknownUom).Select(Function(x) x).Distinct.FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The uom id: '" + NullOK(row.Item("Uom ID")) + "'" + " is not found in Sheet2." + vbNewLine + "- Column Number : " + (context.SourceTable.Columns.IndexOf("Uom ID") + 1).ToString + vbNewLine + "- Record Number : " + (context.SourceTable.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            '=========================================================================================================
            ' EntryTable
            '=========================================================================================================
            context.max = context.EntryTable.Rows.Count ' Total records
            ' max and current are shared progress counters; the queued callbacks read them at some
            ' later time, not at the moment they are queued.
            context.current = 1

            ' BeginInvoke queues the callback on the form's UI thread and returns at once.
            Me.BeginInvoke(New UiCallback(AddressOf context.ShowHeaderProgress))

            ' AcceptChanges first sets every entry row to Unchanged, so only the SetAdded or
            ' SetModified calls below decide what the adapter writes; rows left Unchanged are
            ' skipped by Update.
            context.EntryTable.AcceptChanges()

            ' int_id counts rows marked as added but is not read later in this method.
            Dim int_id As Integer = 0
            Dim list_id As New List(Of Object)
            Dim remover As PosInvoiceImportContext.RowRemover = Nothing

            For Each r As DataRow In context.EntryTable.Rows
                ' A new remover is made for each row so that each queued callback keeps its own
                ' row rather than a shared one changed later; each remover receives the one made
                ' before it.
                remover = New PosInvoiceImportContext.RowRemover(remover)
                remover.ItemRow = r
                remover.Context = context
                Me.BeginInvoke(New UiCallback(AddressOf remover.ShowRowProgress))
                context.current = context.current + 1

                ' In update mode, an id that exists with "Open" becomes an update and any other id
                ' becomes an insert, and every id goes into list_id. In the other mode, only
                ' unknown ids are inserted and collected.
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(context.LookupDataSet.Tables(0).Rows.Find(New Object() {r("var_id"), "Open"})) Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                        int_id = int_id + 1
                    End If

                    list_id.Add(r("var_id"))
                Else
                    If IsNothing(context.LookupDataSet.Tables(0).Rows.Find(New Object() {r("var_id"), "Open"})) Then
                        r.SetAdded()
                        list_id.Add(r("var_id"))
                        int_id = int_id + 1
                    Else
                        ' In the other mode, an id already open stays Unchanged, and the funding
                        ' and detail rows matched to it by the remover predicates are passed to
                        ' the remover's delete callbacks.
                        context.FundingTable.Rows.Cast(Of DataRow).Where(AddressOf remover.IsDetailOfRow).ToList.ForEach(AddressOf remover.dt_detail_deleted)
                        context.DetailTable.Rows.Cast(Of DataRow).Where(AddressOf remover.IsPaymentOfRow).ToList.ForEach(AddressOf remover.dt_pay_deleted)
                    End If
                End If

                ' This pauses at least one millisecond per row, so 1000 entry rows add at least
                ' about one second.
                System.Threading.Thread.Sleep(1)
            Next

            '=========================================================================================================
            ' FundingTable
            '=========================================================================================================
            context.max = context.FundingTable.Rows.Count ' Total records
            context.current = 1

            Me.BeginInvoke(New UiCallback(AddressOf context.ShowDetailProgress))

            ' AcceptChanges commits any changes made by the remover above, so the adapter acts
            ' only on row states set by dt_detail_Add.
            context.FundingTable.AcceptChanges()

            ' The funding and detail passes reset max and current in the same way, so the progress
            ' display restarts for each table.
            context.FundingTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf context.dt_detail_Add)

            '=========================================================================================================
            ' DetailTable
            '=========================================================================================================
            context.max = context.DetailTable.Rows.Count ' Total records
            context.current = 1

            Me.BeginInvoke(New UiCallback(AddressOf context.ShowPaymentProgress))

            ' As with the funding table, earlier changes are committed here, so dt_pay_add alone
            ' decides the detail rows' states.
            context.DetailTable.AcceptChanges()

            context.DetailTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf context.dt_pay_add)

            '=========================================================================================================
            ' Save to database
            '=========================================================================================================
            IsUpdateDatabase = True

            ' The command builder generates the adapter's insert and update commands from its
            ' select command; it must exist before Update is called.
            Dim cmb As New MySqlCommandBuilder(_dataAdapters(0))
            ' Entry rows are written first, before any related rows are removed or written.
            _dataAdapters(0).Update(context.EntryTable)

            ' Stored rows in both child tables are deleted for every collected id, then the
            ' adapters below write the prepared rows, so those ids end up with only the imported
            ' lines.
            CustomClass.CustomModule.DeleteTable("pos_ar_in_det", "var_id", "IN", list_id.ToArray)
            CustomClass.CustomModule.DeleteTable("pos_ar_in_pay_met", "var_salid", "IN", list_id.ToArray)

            ' The two child adapters are written in the same order in which the tables were
            ' prepared.
            cmb = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(context.FundingTable)

            cmb = New MySqlCommandBuilder(_dataAdapters(2))
            _dataAdapters(2).Update(context.DetailTable)

            ' The title is reset on the UI thread after all writes have been issued, and the form
            ' is then closed with "import".
            Me.BeginInvoke(New UiCallback(AddressOf context.ResetFormTitle))
            CloseForm("import")
        Catch ex As Exception
            ' Any exception from loading, validating or saving ends the process and shows only the
            ' exception message. Writes already sent before the failure are not undone here.
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, CustomClass.CustomModule.AppMsg)
        End Try
    End Sub

#End Region

End Class
