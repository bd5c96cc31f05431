' Imports purchase requests from a two-sheet Excel file, where Sheet1 holds one row per request
' and Sheet2 one row per line, joined by Entry No. ImportPurchaseRequests loads the company's
' reference tables and rounding settings, runs every sheet row through CheckDataExist, and stops
' at the first row flagged as missing. It then builds request and line rows, through
' PurchaseOrderImportContext, in copies of the form's _dataSet tables. It marks which rows to
' write according to UpdateModeRadio and saves them with the form's two data adapters. Progress
' goes to the UI through BeginInvoke, and any exception ends the process with a message.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Sub ImportPurchaseRequests()
        Try
            ' The returned DataSet must hold at least ten tables, because indexes 0 to 9 are read
            ' below.
            Dim DsCompany As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)

            ' Setting PrimaryKey throws if the chosen columns hold duplicate values, which lands
            ' in the Catch. Tables 0 and 6 are keyed on their first two columns. Table 8 is left
            ' unkeyed because only its first row is read.
            DsCompany.Tables(0).PrimaryKey = {DsCompany.Tables(0).Columns(0), DsCompany.Tables(0).Columns(1)}
            DsCompany.Tables(1).PrimaryKey = {DsCompany.Tables(1).Columns(0)}
            DsCompany.Tables(2).PrimaryKey = {DsCompany.Tables(2).Columns(0)}
            DsCompany.Tables(3).PrimaryKey = {DsCompany.Tables(3).Columns(0)}
            DsCompany.Tables(4).PrimaryKey = {DsCompany.Tables(4).Columns(0)}
            DsCompany.Tables(5).PrimaryKey = {DsCompany.Tables(5).Columns(0)}
            DsCompany.Tables(6).PrimaryKey = {DsCompany.Tables(6).Columns(0), DsCompany.Tables(6).Columns(1)}
            DsCompany.Tables(7).PrimaryKey = {DsCompany.Tables(7).Columns(0)}
            DsCompany.Tables(9).PrimaryKey = {DsCompany.Tables(9).Columns(0)}

            ' Copy gives separate tables with the adapters' schema, so rows added during the
            ' import do not touch _dataSet until the adapters write them.
            Dim Dt_1 As DataTable = _dataSet.Tables(0).Copy
            Dim Dt_2 As DataTable = _dataSet.Tables(1).Copy
            ' Sheet1 supplies Entry No, Employee ID, Type and Class ID per request. Sheet2
            ' supplies Entry No, Vendor ID, Item ID, Uom ID, Location ID and Class ID per line.
            Dim Dt_Sheet1 As DataTable = ExcelToDatatable(FilePath, "SHEET1")
            Dim Dt_Sheet2 As DataTable = ExcelToDatatable(FilePath, "SHEET2")

            Dim ColumnHeader As Object = Nothing

            ' These defaults are the decimal places used when table 8 is empty; only MaxQty and
            ' MaxAmt reach the context.
            Dim MaxQty As Integer = 5
            Dim MaxCost As Integer = 6
            Dim MaxAmt As Double = 2
            Dim MaxExpenses As Integer = 6
            Dim MaxExpensesAmt As Double = 2
            Dim MaxIMP As Integer = 6

            If DsCompany.Tables(8).Rows.Count > 0 Then
                ' A first row of table 8 overrides the quantity, cost and amount defaults; later
                ' rows are ignored.
                MaxQty = DsCompany.Tables(8).AsEnumerable(0)("int_qty")
                MaxCost = DsCompany.Tables(8).AsEnumerable(0)("int_cost")
                MaxAmt = DsCompany.Tables(8).AsEnumerable(0)("int_amt")
            End If

            Dim Dt_Config As DataTable = GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, {"T1.var_id", "=", "RECEIVE", "AND", "T1.var_name", "=", "FALSE"}, Nothing, Nothing)
            If Dt_Config.Rows.Count > 0 Then
                Dim ErrorMsg As String = ""

                Dt_Sheet1.Rows.Cast(Of DataRow).ToList.ForEach(Sub(Dr As DataRow)
                                                                    ErrorMsg = ""
                                                                End Sub)
                If ErrorMsg <> "" Then
                    Exit Sub
                End If
            End If

            ' Both sheets go through CheckDataExist before any check below, and those checks read
            ' the Remark and Is Exist columns of each row.
            Dt_Sheet1.Rows.Cast(Of DataRow).ToList.ForEach(Sub(Dr As DataRow)
                                                                CheckDataExist(Dr)
                                                            End Sub)
            Dt_Sheet2.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf CheckDataExist)
            ' The record number adds 2 to the zero-based row index, one for the header row and one
            ' to count from 1, so the first data row is reported as record 2.
            Dim DrFind As DataRow = (From D As DataRow In Dt_Sheet1.Rows Where D("Remark") = "Purchase Request Is Not Found" Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The entry no: '" & NullOK(DrFind("Entry No")) & "' is already deleted." & vbCrLf & "- Column Number: " & (Dt_Sheet1.Columns.IndexOf("Entry No") + 1) & vbCrLf & "- Record Number: " & (Dt_Sheet1.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            Dim UnDefineProductMas As String() = {"Purchase Inventory"}

            ' The checks run in a fixed order and each reports only its first failing row, so a
            ' file with several problems is rejected once per run.
            DrFind = (From D As DataRow In Dt_Sheet1.Rows Where D("Is Exist") = "PPMS" Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The type: '" & NullOK(DrFind("Type")) & "' is not found." & vbCrLf & "- Column Number: " & (Dt_Sheet1.Columns.IndexOf("Type") + 1) & vbCrLf & "- Record Number: " & (Dt_Sheet1.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DrFind = (From D As DataRow In Dt_Sheet1.Rows Where D("Is Exist") = "ADMG" Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The employee id: '" & NullOK(DrFind("Employee ID")) & "' is not found." & vbCrLf & "- Column Number: " & (Dt_Sheet1.Columns.IndexOf("Employee ID") + 1) & vbCrLf & "- Record Number: " & (Dt_Sheet1.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' SysClass("") is the CLASS setting, read once for the class checks below.
            Dim ClassRequired As Boolean = SysClass("")
            ' With ClassRequired False, a Company Mas row whose Class ID is blank passes; a row
            ' whose Class ID is "X" still fails.
            DrFind = (From D As DataRow In Dt_Sheet1.Rows Where D("Is Exist") = "Company Mas" AndAlso (ClassRequired OrElse NullOK(D("Class ID")).Trim <> "") Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                ' The query above takes only rows with a class id, or all when ClassRequired.
                MsgBox("The class id: '" & NullOK(DrFind("Class ID")) & "' is not found in Sheet1." & vbCrLf & "- Column Number: " & (Dt_Sheet1.Columns.IndexOf("Class ID") + 1) & vbCrLf & "- Record Number: " & (Dt_Sheet1.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DrFind = (From D As DataRow In Dt_Sheet2.Rows Where D("Is Exist") = "Merchandise" Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The location id: '" & NullOK(DrFind("Location ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number : " & (Dt_Sheet2.Columns.IndexOf("Location ID") + 1) & vbCrLf & "- Record Number : " & (Dt_Sheet2.Rows.IndexOf(DrFind) + 1), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DrFind = (From D As DataRow In Dt_Sheet2.Rows Where D("Is Exist") = "Class ID" AndAlso (ClassRequired OrElse NullOK(D("Class ID")).Trim <> "") Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The class id: '" & NullOK(DrFind("Class ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number: " & (Dt_Sheet2.Columns.IndexOf("Class ID") + 1) & vbCrLf & "- Record Number: " & (Dt_Sheet2.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DrFind = (From D As DataRow In Dt_Sheet2.Rows Where D("Is Exist") = "Vendor ID" Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The vendor id: '" & NullOK(DrFind("Vendor ID")) & "' is not found in Sheet1." & vbCrLf & "- Column Number: " & (Dt_Sheet1.Columns.IndexOf("Vendor ID") + 1) & vbCrLf & "- Record Number: " & (Dt_Sheet1.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            DrFind = (From D As DataRow In Dt_Sheet2.Rows Where D("Is Exist") = "Product Mas" Select D).FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The item id: '" & NullOK(DrFind("Item ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number : " & (Dt_Sheet2.Columns.IndexOf("Item ID") + 1) & vbCrLf & "- Record Number : " & (Dt_Sheet2.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Distinct compares DataRow references, so the first match is the same row it would be
            ' without it.
            DrFind = (From D As DataRow In Dt_Sheet2.Rows Where D("Is Exist") = "Uom Mas" Select D).Distinct.FirstOrDefault
            If Not IsNothing(DrFind) Then
                MsgBox("The uom id: '" & NullOK(DrFind("Uom ID")) & "' is not found in Sheet2." & vbCrLf & "- Column Number : " & (Dt_Sheet2.Columns.IndexOf("Uom ID") + 1) & vbCrLf & "- Record Number : " & (Dt_Sheet2.Rows.IndexOf(DrFind) + 2), MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Each request is built as the purchase order import builds an order, in the currency
            ' of its lines' vendor as on AP_PR; then its requester and each line's vendor are set.
            Dim Context As New PurchaseOrderImportContext With {.Owner = Me, .Ds = DsCompany, .DtMaster = Dt_1, .DtDetail = Dt_2, .DtSheet1 = Dt_Sheet1, .DtSheet2 = Dt_Sheet2, .IntQty = MaxQty, .IntAmt = MaxAmt}
            ' Sheet1 takes the Vendor ID of the first Sheet2 line with the same Entry No, so a
            ' request whose lines name several vendors is built with the first one.
            Dt_Sheet1.Columns.Add("Term") : Dt_Sheet1.Columns.Add("Vendor ID")
            For Each Dr As DataRow In Dt_Sheet1.Rows
                Dr("Vendor ID") = (From D As DataRow In Dt_Sheet2.Rows Where D("Entry No") = Dr("Entry No") Select D("Vendor ID")).FirstOrDefault
                Context.AddOrder(Dr)
                ' This relies on AddOrder leaving the request just built as the last row of Dt_1.
                Dt_1.Rows(Dt_1.Rows.Count - 1)("var_empid") = Dr("Employee ID")
            Next
            For Each Dr As DataRow In Dt_2.Rows
                ' The line's vendor is picked by position among its request's Sheet2 rows, so
                ' int_line 3 takes the third. Fewer rows than int_line makes ElementAt throw,
                ' which ends in the Catch.
                Dr("var_venid") = (From D As DataRow In Dt_Sheet2.Rows Where D("Entry No") = Dr("var_id") Select D("Vendor ID")).ElementAt(Dr("int_line") - 1)
            Next

            Dim RowCount As Integer = Dt_1.Rows.Count
            Dim RowIndex As Integer = 1
            ' BeginInvoke queues the progress update on the form's UI thread and does not wait for
            ' it.
            BeginInvoke(New UiCallback(Sub() StepPercentProgress("Save...")))
            ' AcceptChanges leaves every row Unchanged, which SetAdded and SetModified need. Only
            ' the rows marked below are then written by the adapter.
            Dt_1.AcceptChanges()
            Dim Cnt As Integer = 0
            Dim LstID As New List(Of Object)
            For Each Dr As DataRow In Dt_1.Rows
                BeginInvoke(New UiCallback(Sub() StepPercentProgress("")))
                RowIndex += 1

                If UpdateModeRadio.Checked = True Then
                    ' In update mode, a request whose var_id is already stored becomes an UPDATE
                    ' and a new one becomes an INSERT. Both kinds are listed in LstID.
                    If Not IsNothing((From D As DataRow In DsCompany.Tables(0).Rows Where D("var_id") = Dr("var_id")).FirstOrDefault) Then
                        Dr.SetModified()
                    Else
                        Dr.SetAdded()
                        Cnt += 1
                    End If

                    LstID.Add(Dr("var_id"))
                Else
                    ' In insert mode, only requests not yet stored are written and listed. A
                    ' stored request's master row stays Unchanged.
                    If IsNothing((From D As DataRow In DsCompany.Tables(0).Rows Where D("var_id") = Dr("var_id")).FirstOrDefault) Then
                        Dr.SetAdded()
                        LstID.Add(Dr("var_id"))
                        Cnt += 1
                    Else
                        Call (From D As DataRow In Dt_2.Rows Where D("var_id") = Dr("var_id")).ToList.ForEach(Sub(DrItem As DataRow)
                                                                                                                  DrItem.SetAdded()
                                                                                                              End Sub)
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next

            RowCount = Dt_2.Rows.Count
            RowIndex = 1
            BeginInvoke(New UiCallback(Sub() StepPercentProgress("Save item...")))
            ' This resets every line to Unchanged, including any set Added above, before the lines
            ' to insert are chosen.
            Dt_2.AcceptChanges()
            Dt_2.Rows.Cast(Of DataRow).ToList.ForEach(Sub(DrM As DataRow)
                                                          ' Only the lines of the requests written (LstID), whose
                                                          ' stored lines are deleted below, become inserts. The
                                                          ' others stay Unchanged, so Update skips them.
                                                          If LstID.Contains(DrM("var_id")) Then
                                                              DrM.SetAdded()
                                                          End If
                                                      End Sub)

            IsUpdateDatabase = True

            ' The command builder attaches to the adapter and generates its INSERT and UPDATE
            ' commands from the adapter's select.
            Dim cmd As New MySqlCommandBuilder(_dataAdapters(0))
            ' Requests are written first. The stored lines of every listed request are then
            ' deleted before the new lines are inserted, so re-importing replaces lines rather
            ' than duplicating them.
            _dataAdapters(0).Update(Dt_1)
            DeleteTable("dorvolio_ap_pr_det", "var_id", "IN", LstID.ToArray)
            cmd = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(Dt_2)

            Dt_1.Rows.Cast(Of DataRow).ToList.ForEach(Sub(D As DataRow)
                                                          ' This runs for every request in Dt_1, including
                                                          ' stored ones left unwritten in insert mode, and
                                                          ' passes the request's id and currency.
                                                          ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS_1", "P1", "AP-PR", "P2", D("var_id"), "P3", D("var_cur"))
                                                      End Sub)

            BeginInvoke(New UiCallback(Sub() FillPercentProgress()))
            CloseForm("import")

        Catch ex As Exception
            ' Writes already made before the failure are not undone here.
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
End Class
