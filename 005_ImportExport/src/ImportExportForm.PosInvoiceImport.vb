Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class SYS_IE
    Inherits Form

#Region "Variables"
    ' Refer form

#End Region

#Region "AR INVOICE"

    ''' <summary>
    ''' Imports POS sales invoices from the three sheets of the workbook at FilePath. Each check
    ''' reports only the first bad row and stops the import before anything is written.
    ''' </summary>
    Public Sub IMP_AR_IN_POS()
        Try
            ' IMP_AR_IN_POS
            Dim EXP As New ImportContext15
            EXP.ParentForm = Me
            EXP.LookupDataSet = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)

            ' Table 0 is keyed on two columns so that Rows.Find can look up an entry number
            ' together with the "Open" status in the loops below.
            EXP.LookupDataSet.Tables(0).PrimaryKey = {EXP.LookupDataSet.Tables(0).Columns(0), EXP.LookupDataSet.Tables(0).Columns(1)}   ' PRIMARY KEY
            EXP.LookupDataSet.Tables(1).PrimaryKey = {EXP.LookupDataSet.Tables(1).Columns(0)}                                            ' PRIMARY KEY
            EXP.LookupDataSet.Tables(2).PrimaryKey = {EXP.LookupDataSet.Tables(2).Columns(0)}                                            ' PRIMARY KEY
            EXP.LookupDataSet.Tables(3).PrimaryKey = {EXP.LookupDataSet.Tables(3).Columns(0)}                                            ' PRIMARY KEY
            EXP.LookupDataSet.Tables(4).PrimaryKey = {EXP.LookupDataSet.Tables(4).Columns(0)}                                            ' PRIMARY KEY
            EXP.LookupDataSet.Tables(5).PrimaryKey = {EXP.LookupDataSet.Tables(5).Columns(0)}                                            ' PRIMARY KEY
            EXP.LookupDataSet.Tables(6).PrimaryKey = {EXP.LookupDataSet.Tables(6).Columns(0), EXP.LookupDataSet.Tables(6).Columns(1)}   ' PRIMARY KEY
            EXP.LookupDataSet.Tables(7).PrimaryKey = {EXP.LookupDataSet.Tables(7).Columns(0)}                                            ' PRIMARY KEY
            EXP.LookupDataSet.Tables(9).PrimaryKey = {EXP.LookupDataSet.Tables(9).Columns(0)}                                            ' PRIMARY KEY
            EXP.LookupDataSet.Tables(10).PrimaryKey = {EXP.LookupDataSet.Tables(10).Columns(0)}                                          ' PRIMARY KEY
            EXP.LookupDataSet.Tables(11).PrimaryKey = {EXP.LookupDataSet.Tables(11).Columns(0)}                                          ' PRIMARY KEY

            ' The tables are copies, so row states set during the import do not touch the tables
            ' held in _dataSet.
            EXP.EntryTable = _dataSet.Tables(0).Copy
            EXP.FundingTable = _dataSet.Tables(1).Copy
            EXP.DetailTable = _dataSet.Tables(2).Copy

            ' SHEET1 holds the headers, SHEET2 the item lines and SHEET3 the payments.
            EXP.dt_e1 = ExcelToDatatable(FilePath, "SHEET1")
            EXP.SourceTable = ExcelToDatatable(FilePath, "SHEET2")
            EXP.ReferenceTable = ExcelToDatatable(FilePath, "SHEET3")

            EXP.CurrencyRow = Nothing
            ' These are defaults. When table 8 has rows, only its first row overrides them.
            EXP.profit_min = 5
            Dim profit_max_price As Integer = 6
            EXP.ConversionPrecision = 2.0
            EXP.PriceLevel = 6
            EXP.AmountPrecision = 2.0
            EXP.ExchangeRateDecimals = 6

            If EXP.LookupDataSet.Tables(8).Rows.Count > 0 Then
                EXP.profit_min = EXP.LookupDataSet.Tables(8).AsEnumerable.ElementAtOrDefault(0)("int_qty")
                profit_max_price = EXP.LookupDataSet.Tables(8).AsEnumerable.ElementAtOrDefault(0)("int_price")
                EXP.ConversionPrecision = EXP.LookupDataSet.Tables(8).AsEnumerable.ElementAtOrDefault(0)("int_amt")
            End If

            Dim ar As New CustomClass.DORVOLIOHardware
            EXP.ReferenceCode = ar.GetDriveSerialNumber
            ' This rate is used only when table 12 has no row. Otherwise the first row's dou_rate
            ' replaces it.
            EXP.SecondaryAmount = 0.00025
            EXP.row_currency = EXP.LookupDataSet.Tables(12).Rows.Cast(Of DataRow).Where(Function(x) True).FirstOrDefault

            If Not IsNothing(EXP.row_currency) Then EXP.SecondaryAmount = EXP.row_currency("dou_rate")

            EXP.dt_e1.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf EXP.PostEntry)

            ' If PostEntry leaves Saved set, the import ends here without checking or saving
            ' anything.
            If EXP.Saved Then EndProcess() : Exit Sub

            Dim row As DataRow

            '=========================================================================================================
            ' dt_e1
            '=========================================================================================================
            row = EXP.dt_e1.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsPostedOrDeleted).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                ' The column number is one-based, and the record number adds a header row to the
                ' zero-based index. For example, index 0 is reported as record 2, which is the
                ' first data row in Excel.
                MsgBox("The entry no: '" + NullOK(row.Item("Entry No")) + "'" + " is already posted or deleted." + vbNewLine + "- Column Number: " + (EXP.dt_e1.Columns.IndexOf("Entry No") + 1).ToString + vbNewLine + "- Record Number: " + (EXP.dt_e1.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            ' The types must be set before IsUnknownType runs, since that check reads them.
            EXP.types = New String() {"Retails", "Dine In", "Take Away"}

            row = EXP.dt_e1.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownType).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The type: '" + NullOK(row.Item("Type")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (EXP.dt_e1.Columns.IndexOf("Type") + 1).ToString + vbNewLine + "- Record Number: " + (EXP.dt_e1.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = EXP.dt_e1.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownCustomer).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The customer id: '" + NullOK(row.Item("Customer ID")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (EXP.dt_e1.Columns.IndexOf("Customer ID") + 1).ToString + vbNewLine + "- Record Number: " + (EXP.dt_e1.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = EXP.dt_e1.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownEmployee).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The employee id: '" + NullOK(row.Item("Employee ID")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (EXP.dt_e1.Columns.IndexOf("Employee ID") + 1).ToString + vbNewLine + "- Record Number: " + (EXP.dt_e1.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = EXP.dt_e1.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownPriceCode).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The price code: '" + NullOK(row.Item("Price Code")) + "'" + " is not found." + vbNewLine + "- Column Number: " + (EXP.dt_e1.Columns.IndexOf("Price Code") + 1).ToString + vbNewLine + "- Record Number: " + (EXP.dt_e1.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = EXP.dt_e1.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownHeaderLocation).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The location id: '" + NullOK(row.Item("Location ID")) + "'" + " is not found in Sheet1." + vbNewLine + "- Column Number : " + (EXP.dt_e1.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine + "- Record Number : " + (EXP.dt_e1.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            '=========================================================================================================
            ' SourceTable
            '=========================================================================================================
            row = EXP.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownLocation).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The location id: '" + NullOK(row.Item("Location ID")) + "'" + " is not found in Sheet2." + vbNewLine + "- Column Number : " + (EXP.SourceTable.Columns.IndexOf("Location ID") + 1).ToString + vbNewLine + "- Record Number : " + (EXP.SourceTable.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = EXP.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownItem).Select(Function(x) x).FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The item id: '" + NullOK(row.Item("Item ID")) + "'" + " is not found in Sheet2." + vbNewLine + "- Column Number : " + (EXP.SourceTable.Columns.IndexOf("Item ID") + 1).ToString + vbNewLine + "- Record Number : " + (EXP.SourceTable.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            row = EXP.SourceTable.Rows.Cast(Of DataRow).Where(AddressOf EXP.IsUnknownUom).Select(Function(x) x).Distinct.FirstOrDefault
            If Not IsNothing(row) Then
                MsgBox("The uom id: '" + NullOK(row.Item("Uom ID")) + "'" + " is not found in Sheet2." + vbNewLine + "- Column Number : " + (EXP.SourceTable.Columns.IndexOf("Uom ID") + 1).ToString + vbNewLine + "- Record Number : " + (EXP.SourceTable.Rows.IndexOf(row) + 2).ToString, MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)
                EndProcess() : Exit Sub
            End If

            '=========================================================================================================
            ' EntryTable
            '=========================================================================================================
            EXP.max = EXP.EntryTable.Rows.Count ' Total records
            EXP.current = 1

            ' BeginInvoke queues the title update on the form's thread and does not wait for it.
            Me.BeginInvoke(New UiCallback(AddressOf EXP.ShowHeaderProgress))

            ' SetAdded and SetModified only work on rows in the Unchanged state. AcceptChanges
            ' puts every row in that state first. Rows left unmarked stay Unchanged, and Update
            ' skips them.
            EXP.EntryTable.AcceptChanges()

            Dim int_id As Integer = 0
            Dim list_id As New List(Of Object)
            Dim remover As ImportContext15.RowRemover = Nothing

            For Each r As DataRow In EXP.EntryTable.Rows
                ' Each row gets its own remover, so the queued progress callback and the delete
                ' handlers see that row and not a later one.
                remover = New ImportContext15.RowRemover(remover)
                remover.ItemRow = r
                remover.Context = EXP
                Me.BeginInvoke(New UiCallback(AddressOf remover.ShowRowProgress))
                EXP.current = EXP.current + 1

                ' In update mode, an entry number that is already Open is rewritten and any other
                ' entry number is inserted. Both kinds go into list_id, so their old lines and
                ' payments are deleted before the new ones are saved.
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(EXP.LookupDataSet.Tables(0).Rows.Find(New Object() {r("var_id"), "Open"})) Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                        int_id = int_id + 1
                    End If

                    list_id.Add(r("var_id"))
                Else
                    If IsNothing(EXP.LookupDataSet.Tables(0).Rows.Find(New Object() {r("var_id"), "Open"})) Then
                        r.SetAdded()
                        list_id.Add(r("var_id"))
                        int_id = int_id + 1
                    Else
                        EXP.FundingTable.Rows.Cast(Of DataRow).Where(AddressOf remover.IsDetailOfRow).ToList.ForEach(AddressOf remover.dt_detail_deleted)
                        EXP.DetailTable.Rows.Cast(Of DataRow).Where(AddressOf remover.IsPaymentOfRow).ToList.ForEach(AddressOf remover.dt_pay_deleted)
                    End If
                End If

                System.Threading.Thread.Sleep(1)
            Next

            '=========================================================================================================
            ' FundingTable
            '=========================================================================================================
            EXP.max = EXP.FundingTable.Rows.Count ' Total records
            EXP.current = 1

            Me.BeginInvoke(New UiCallback(AddressOf EXP.ShowDetailProgress))

            EXP.FundingTable.AcceptChanges()

            EXP.FundingTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf EXP.dt_detail_Add)

            '=========================================================================================================
            ' DetailTable
            '=========================================================================================================
            EXP.max = EXP.DetailTable.Rows.Count ' Total records
            EXP.current = 1

            Me.BeginInvoke(New UiCallback(AddressOf EXP.ShowPaymentProgress))

            EXP.DetailTable.AcceptChanges()

            EXP.DetailTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf EXP.dt_pay_add)

            '=========================================================================================================
            ' Save to database
            '=========================================================================================================
            IsUpdateDatabase = True

            ' The command builder generates the insert, update and delete commands for adapter 0.
            ' It has to exist before Update is called.
            Dim cmb As New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(EXP.EntryTable)

            ' Headers are saved first. Then the existing lines and payments of every entry in
            ' list_id are removed, so replaced invoices do not keep their old rows next to the
            ' reinserted ones.
            CustomClass.CustomModule.DeleteTable("pos_ar_in_det", "var_id", "IN", list_id.ToArray)
            CustomClass.CustomModule.DeleteTable("pos_ar_in_pay_met", "var_salid", "IN", list_id.ToArray)

            cmb = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(EXP.FundingTable)

            cmb = New MySqlCommandBuilder(_dataAdapters(2))
            _dataAdapters(2).Update(EXP.DetailTable)

            Me.BeginInvoke(New UiCallback(AddressOf EXP.ResetFormTitle))
            CloseForm("import")
        Catch ex As Exception
            ' Any failure, including a failure partway through the saves, ends the process and
            ' shows the exception message.
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, CustomClass.CustomModule.AppMsg)
        End Try
    End Sub

#End Region

End Class
