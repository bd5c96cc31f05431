' Imports pipe-delimited point-of-sale text files as sales headers, sale lines and payments, and
' stops with a message at the first row that fails a lookup check. Lookup tables come from one
' stored-procedure call and are keyed so rows can be found by id. Each file line goes into
' HeaderTable or DetailTable depending on its field count. The parsed lines are then moved to
' LineTable, and ImportContext14 passes run over the headers. Validation follows, then row states
' are set for insert or update mode. Three data adapters then write everything in one transaction,
' with progress sent to the form through BeginInvoke.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports System.IO
Imports CustomClass.ReportClass
Imports CustomClass.PrintClass
Imports System.Drawing.Printing
Imports OfficeOpenXml.FormulaParsing.Excel.Functions.Statistical
Imports CustomClass
Imports OfficeOpenXml.Style.ExcelBorderStyle

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each way out of this routine calls EndProcess before returning: a failed validation check, a
    ''' pass that sets AbortRequested, or any exception caught at the end.
    ''' </summary>
    Sub IMP_AR_IN_POS_Text_File()
        Try

            ' IMPT holds the state that the parsing code, the header passes, the predicates and
            ' the UI callbacks share, such as the tables, the rounding digits and the progress
            ' counters.
            Dim IMPT As New ImportContext14
            IMPT.Form = Me
            '---------------, ----------------- PROCEDURE 1 -----------------, ---------------
            IMPT.LedgerDataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            ' The keys must be set before Rows.Find is used on these tables, or Find throws. Table
            ' 0 has a two-column key so a header can be found by its id together with the "Open"
            ' status. Table 8 is read only by its first row, and table 12 is searched with a
            ' query, so neither gets a key.
            IMPT.LedgerDataSet.Tables(0).PrimaryKey = {IMPT.LedgerDataSet.Tables(0).Columns(0), IMPT.LedgerDataSet.Tables(0).Columns(1)}
            IMPT.LedgerDataSet.Tables(1).PrimaryKey = {IMPT.LedgerDataSet.Tables(1).Columns(0)}
            IMPT.LedgerDataSet.Tables(2).PrimaryKey = {IMPT.LedgerDataSet.Tables(2).Columns(0)}
            IMPT.LedgerDataSet.Tables(3).PrimaryKey = {IMPT.LedgerDataSet.Tables(3).Columns(0)}
            IMPT.LedgerDataSet.Tables(4).PrimaryKey = {IMPT.LedgerDataSet.Tables(4).Columns(0)}
            IMPT.LedgerDataSet.Tables(5).PrimaryKey = {IMPT.LedgerDataSet.Tables(5).Columns(0)}
            IMPT.LedgerDataSet.Tables(6).PrimaryKey = {IMPT.LedgerDataSet.Tables(6).Columns(0), IMPT.LedgerDataSet.Tables(6).Columns(1)}
            IMPT.LedgerDataSet.Tables(7).PrimaryKey = {IMPT.LedgerDataSet.Tables(7).Columns(0)}
            IMPT.LedgerDataSet.Tables(9).PrimaryKey = {IMPT.LedgerDataSet.Tables(9).Columns(0)}
            IMPT.LedgerDataSet.Tables(10).PrimaryKey = {IMPT.LedgerDataSet.Tables(10).Columns(0)}
            IMPT.LedgerDataSet.Tables(11).PrimaryKey = {IMPT.LedgerDataSet.Tables(11).Columns(0)}


            '--- Table ---
            IMPT.HeaderTable = _dataSet.Tables(0).Copy
            ' Copy brings both the schema and the rows, so the adapters later write these copies
            ' rather than the _dataSet tables.
            IMPT.DetailTable = _dataSet.Tables(1).Copy
            IMPT.OutputTable = _dataSet.Tables(2).Copy
            Dim FGDR As DataRow = Nothing
            '--- Local_Variable ---
            IMPT.RowCount = 5
            Dim INPrc As Integer = 6
            Dim INAmt As Double = 2
            Dim INold As Integer = 6
            ' These are defaults. When table 8 has rows, its first row replaces the row count and
            ' two of the local precision values. RoundingDigits can also change later, per
            ' customer currency.
            IMPT.RoundingDigits = 2
            Dim INold2 As Integer = 6
            If IMPT.LedgerDataSet.Tables(8).Rows.Count > 0 Then
                IMPT.RowCount = IMPT.LedgerDataSet.Tables(8)(0).Item("int_qty")
                INPrc = IMPT.LedgerDataSet.Tables(8)(0).Item("int_price")
                INAmt = IMPT.LedgerDataSet.Tables(8)(0).Item("int_amt")
            End If

            Dim aa As New CustomClass.DORVOLIOHardware()
            ' The drive serial number is written into every header row built below.
            Dim iddd As String = aa.GetDriveSerialNumber()
            Dim whms As Double = 0.00025

            ' The rate comes from the first table-12 row whose first column equals IDNo. When no
            ' row matches, the default set above stays.
            Dim RowQty As DataRow = (From p In IMPT.LedgerDataSet.Tables(12).Rows
                                     Select CType(p, DataRow)).FirstOrDefault(Function(x) x(0) = IDNo)


            If Not IsNothing(RowQty) Then
                whms = RowQty.Item("dou_rate")
            End If

            '--- Read Text File ---
            For Each path_string In FilePaths
                ' Using closes each file even when a parse error jumps to the Catch block.
                Using IP_FILE As New StreamReader(path_string)
                Dim sLine As String
                Dim blnCont As Boolean = True

                ' ReadLine returns Nothing at end of file, and that is the only thing that ends
                ' the loop.
                While blnCont = True
                    sLine = IP_FILE.ReadLine()
                    If sLine Is Nothing Then
                        blnCont = False
                    Else
                        ' Splitting on '|' happens before the quotes are stripped. The field count
                        ' alone decides the record kind: 16 or 17 fields make a header, 14 make a
                        ' line, and any other count is skipped without a message.
                        Dim RecocrdArray() As String = sLine.Split("|"c)
                        For intA = 0 To RecocrdArray.Count - 1
                            RecocrdArray(intA) = RecocrdArray(intA).Replace("""", "")
                        Next

                        If RecocrdArray.Count = 17 Or RecocrdArray.Count = 16 Then
                            Dim ObjH As New ImportContext14.LineMatcher

                            ' A header-length line is used only when its first field is 1. Any
                            ' other sheet number is dropped without a message.
                            Dim SheetNo As Integer = ToDouble(RecocrdArray(0), 0)

                            '---- Sheet 1 ---
                            If SheetNo = 1 Then
                                '-- Detect Header and Location
                                Dim CusTyp As String = RecocrdArray(1)
                                ' The field is read as DDMMYYYY: the first two characters are the
                                ' day, the next two the month, and the rest the year. An empty
                                ' field gives DateTime.MinValue. Text that is not numeric throws
                                ' and ends the whole import.
                                Dim InDate As DateTime = If(RecocrdArray(2) <> "", New DateTime(RecocrdArray(2).Substring(4), RecocrdArray(2).Substring(2, 2), RecocrdArray(2).Substring(0, 2), 0, 0, 0), Nothing)
                                ' Converting to Integer rounds the value, and this quantity is not
                                ' put into the header row.
                                Dim Qty As Integer = CustomClass.CustomModule.ToDouble(RecocrdArray(3), 2)

                                Dim cashacc As String = RecocrdArray(4)
                                ObjH.CusName = RecocrdArray(5)
                                Dim PriceCode As String = ""
                                Dim Cur As String = ""
                                Dim rat As Double = 1

                                ' CheckCusName compares against ObjH.CusName, which must be set
                                ' first. When no customer matches, the price code and currency
                                ' stay empty.
                                Dim INR As DataRow = (From p In IMPT.LedgerDataSet.Tables(1).Rows
                                       Select CType(p, DataRow)).FirstOrDefault(AddressOf ObjH.CheckCusName)

                                If Not IsNothing(INR) Then
                                    PriceCode = INR.Item("var_pricecode")
                                    Cur = INR.Item("var_cur")
                                    ' RoundingDigits is shared state and is not reset per header.
                                    ' Every later line therefore rounds with the digits of the
                                    ' last header whose currency was found, so the line order in
                                    ' the file matters.
                                    FGDR = IMPT.LedgerDataSet.Tables(7).Rows.Find(Cur)
                                    If Not IsNothing(FGDR) Then
                                        INold = FGDR.Item("int_price")
                                        IMPT.RoundingDigits = FGDR.Item("int_amt")
                                        INold2 = FGDR.Item("int_rate")
                                    End If
                                End If

                                Dim SaleType As String = RecocrdArray(6)
                                Dim FC As String = RecocrdArray(7)
                                Dim Pay As String = RecocrdArray(8)
                                Dim DocNo As String = RecocrdArray(9)
                                Dim Tot As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(10), 2)
                                Dim DisA As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(11), 2)

                                Dim frat As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(12), 2)
                                Dim frat1 As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(13), 2)
                                Dim frat2 As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(14), 2)
                                Dim NameOnCard As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(15), 2)

                                ' Values are placed by position, so the order must match the
                                ' column order of _dataSet.Tables(0). The first position gets the
                                ' customer type read from the file, and the second is always
                                ' "Retails".
                                IMPT.HeaderTable.Rows.Add(CusTyp, "Retails", ObjH.CusName, cashacc, PriceCode, "Open", "", "Import From Text File", Cur, "DEFAULT", UID, UID, "", "", InDate, Now, Now,
                                                  Nothing, Nothing, Nothing, (frat + DisA), Tot, DisA, frat1, frat2, 0, 0, 0, 0, NameOnCard, NameOnCard, 0, 1, (frat + DisA), DisA, frat2, 0, 0, NameOnCard, NameOnCard, 0, 0, "", iddd, "", "", Nothing, Nothing, "", "", 1, whms)

                            End If

                            '-- Detect Location Item
                        ElseIf RecocrdArray.Count = 14 Then
                            Dim LocId As String = RecocrdArray(0)
                            Dim ItemID As String = RecocrdArray(1)

                            Dim Desc As String = RecocrdArray(2)
                            Dim Qty As Integer = CustomClass.CustomModule.ToDouble(RecocrdArray(3), 0)
                            Dim SaleDate As DateTime = If(RecocrdArray(4) <> "", New DateTime(RecocrdArray(4).Substring(4), RecocrdArray(4).Substring(2, 2), RecocrdArray(4).Substring(0, 2), 0, 0, 0), Nothing)

                            Dim UomId As String = RecocrdArray(5)
                            Dim Price As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(6), 2)
                            Dim LocName As String = RecocrdArray(7)
                            Dim DisP As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(8), 2)

                            Dim DisType As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(9), 2)
                            Dim DisP2 As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(10), 2)
                            Dim DisA As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(11), 2)
                            Dim Tot As Double = CustomClass.CustomModule.ToDouble(RecocrdArray(12), 2)
                            ' "y" or "Y" marks the line. The Integer 1 or 0 becomes True or False.
                            Dim Cable As Boolean = If(RecocrdArray(13).ToLower = "y", 1, 0)


                            ' The price goes into only one of the two price columns, chosen by the
                            ' flag, and the other gets 0. The product is rounded with the current
                            ' RoundingDigits: a price of 12.5 and a multiplier of 3 give 37.5 in
                            ' two places.
                            IMPT.DetailTable.Rows.Add(Desc, Qty, LocId, LocName, "", If(Cable = False, Price, 0), If(Cable = True, Price, 0), ItemID, DisType, CustomClass.CustomModule.ToDouble(Price * DisType, IMPT.RoundingDigits), DisP2, DisA, 0, 0, 0, 0, 0, 0, Tot, DisType, CustomClass.CustomModule.ToDouble(Price * DisType, IMPT.RoundingDigits), DisA, 0, 0, 0, Tot, 0, 0, 0)

                        End If


                    End If

                End While
                End Using

            Next

            ' From here the parsed lines exist only in LineTable. DetailTable starts empty, so any
            ' detail rows validated and written later are the ones added after this point.
            IMPT.LineTable = IMPT.DetailTable.Copy
            IMPT.DetailTable.Rows.Clear()

            '--- Start for looping ---
            '----------------, ----------------- Sheet1 -----------------, ----------------
            IMPT.HeaderTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf IMPT.ProcessSameAccountRows)
            ' The passes run in this fixed order over a list snapshot, so a handler can change the
            ' table without breaking the loop.
            IMPT.HeaderTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf IMPT.ProcessDiscountAndTax)
            ' Whatever the previous pass added to the two totals is cleared, so the cash-discount
            ' pass starts from zero.
            IMPT.TotalDiscount = 0
            IMPT.TotalTax = 0
            IMPT.HeaderTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf IMPT.ApplyCashDiscount)

            ' A pass can set AbortRequested. In that case nothing is validated and nothing is
            ' written.
            If IMPT.AbortRequested = True Then
                EndProcess()
                Exit Sub
            End If

            Dim W As DataRow

            ' Each check below finds only the first failing row, reports it and stops. The order
            ' of the checks decides which problem the user sees first.
            W = (From p As DataRow In IMPT.HeaderTable.Rows
                 Where IMPT.IsNewOpenOrder(p)
                 Select p).FirstOrDefault

            If Not IsNothing(W) Then
                ' The column number is 1-based. The record number is the zero-based row index plus
                ' two, so the row at index 2 is reported as record 4.
                MsgBox("The entry no: '" & NullOK(W("var_id")) & "' is already posted or deleted." & vbNewLine & _
                       "- Column Number: " & IMPT.HeaderTable.Columns.IndexOf("var_id") + 1 & vbNewLine & _
                       "- Record Number: " & IMPT.HeaderTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            '--Customer Type Text
            IMPT.ExcludedTypes = {"Retails", "Dine In", "Take Away"}

            ' ExcludedTypes must be assigned before this query runs, because IsExcludedType reads
            ' it.
            W = (From p As DataRow In IMPT.HeaderTable.Rows
                 Where IMPT.IsExcludedType(p)
                 Select p).FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The type: '" & NullOK(W("var_type")) & "' is not found." & vbNewLine & _
                                           "- Column Number: " & IMPT.HeaderTable.Columns.IndexOf("var_type") + 1 & vbNewLine & _
                                           "- Record Number: " & IMPT.HeaderTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            W = (From p As DataRow In IMPT.HeaderTable.Rows
                 Where IMPT.IsMissingCustomer(p)
                 Select p).FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The customer id: '" & NullOK(W("var_cusid")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & IMPT.HeaderTable.Columns.IndexOf("var_cusid") + 1 & vbNewLine & _
                       "- Record Number: " & IMPT.HeaderTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            W = (From p As DataRow In IMPT.HeaderTable.Rows
                Where IMPT.IsMissingEmployee(p)
                Select p).FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The employee id: '" & NullOK(W("var_empid")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & IMPT.HeaderTable.Columns.IndexOf("var_empid") + 1 & vbNewLine & _
                       "- Record Number: " & IMPT.HeaderTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            W = (From p As DataRow In IMPT.HeaderTable.Rows
                 Where IMPT.IsMissingPriceCode(p)
                 Select p).FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The price code: '" & NullOK(W("var_pricecode")) & "' is not found." & vbNewLine & _
                       "- Column Number: " & IMPT.HeaderTable.Columns.IndexOf("var_pricecode") + 1 & vbNewLine & _
                       "- Record Number: " & IMPT.HeaderTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            W = (From p As DataRow In IMPT.HeaderTable.Rows
                Where IMPT.IsMissingLocation(p)
                Select p).FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The location id: '" & NullOK(W("var_locid")) & "' is not found in Sheet2." & vbNewLine & _
                               "- Column Number : " & IMPT.HeaderTable.Columns.IndexOf("var_locid") + 1 & vbNewLine & _
                               "- Record Number : " & IMPT.HeaderTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            '----------------, ----------------- Sheet2 -----------------, ----------------
            W = (From p As DataRow In IMPT.DetailTable.Rows
                 Where IMPT.IsMissingDetailLocation(p)
                 Select p).FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The location id: '" & NullOK(W("var_locid")) & "' is not found in Sheet2." & vbNewLine & _
                               "- Column Number : " & IMPT.DetailTable.Columns.IndexOf("var_locid") + 1 & vbNewLine & _
                               "- Record Number : " & IMPT.DetailTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            W = (From p As DataRow In IMPT.DetailTable.Rows
                Where IMPT.IsMissingItem(p)
                Select p).FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The item id: '" & NullOK(W("var_itemid")) & "' is not found in Sheet2." & vbNewLine & _
                               "- Column Number : " & IMPT.DetailTable.Columns.IndexOf("var_itemid") + 1 & vbNewLine & _
                               "- Record Number : " & IMPT.DetailTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' Distinct compares row references, so it does not change which row comes first.
            W = (From p As DataRow In IMPT.DetailTable.Rows
                 Where IMPT.IsMissingUom(p)
                Select p).Distinct.FirstOrDefault

            If Not IsNothing(W) Then
                MsgBox("The uom id: '" & NullOK(W("var_uomid")) & "' is not found in Sheet2." & vbNewLine & _
                               "- Column Number : " & IMPT.DetailTable.Columns.IndexOf("var_uomid") + 1 & vbNewLine & _
                               "- Record Number : " & IMPT.DetailTable.Rows.IndexOf(W) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            '--------------- Assign 1st to 2nd ---------------
            IMPT.ImportedCount = IMPT.HeaderTable.Rows.Count
            ' SkippedCount serves as the progress counter: it starts at 1 and goes up once per
            ' header row.
            IMPT.SkippedCount = 1
            ' BeginInvoke queues the callback on the form's thread and returns at once, so the
            ' callback can run after the counters have moved on.
            Me.BeginInvoke(New UiCallback(AddressOf IMPT.ShowHeaderProgress))
            ' After AcceptChanges every row is Unchanged, which SetAdded and SetModified require.
            ' A row left Unchanged is skipped by the adapter Update, so only rows marked below are
            ' written.
            IMPT.HeaderTable.AcceptChanges()

            Dim IN_Det_Columns As Integer = 0

            Dim HeaderList As New List(Of Object)

            Dim state As ImportContext14.RowImportState = Nothing
            For Each r As DataRow In IMPT.HeaderTable.Rows
                ' A new state object is made for each row, so every queued progress callback keeps
                ' its own row instead of reading one that has changed since.
                state = New ImportContext14.RowImportState(state)
                state.Row = r
                state.Context = IMPT
                Me.BeginInvoke(New UiCallback(AddressOf state.ReportProgress))
                IMPT.SkippedCount += 1
                If UpdateModeRadio.Checked = True Then
                    ' In update mode, an existing "Open" header with the same id is updated and a
                    ' new id is inserted. Either way the id goes into HeaderList, so its stored
                    ' lines and payments are replaced.
                    Dim FindRowExist As DataRow = IMPT.LedgerDataSet.Tables(0).Rows.Find({r("var_id"), "Open"})
                    If Not IsNothing(FindRowExist) Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                        IN_Det_Columns += 1
                    End If
                    HeaderList.Add(r("var_id"))
                Else
                    ' In insert mode only new ids are inserted and listed. An existing id keeps
                    ' its Unchanged header, is not written, and its matching lines and payments go
                    ' to CheckDetail and CheckFOC instead.
                    Dim FindRowExist As DataRow = IMPT.LedgerDataSet.Tables(0).Rows.Find({r("var_id"), "Open"})
                    If IsNothing(FindRowExist) Then
                        r.SetAdded()
                        HeaderList.Add(r("var_id"))
                        IN_Det_Columns += 1
                    Else
                        IMPT.DetailTable.Rows.Cast(Of DataRow).Where(AddressOf state.IsDetailOfRow).ToList.ForEach(AddressOf state.CheckDetail)
                        IMPT.OutputTable.Rows.Cast(Of DataRow).Where(AddressOf state.IsPaymentOfRow).ToList.ForEach(AddressOf state.CheckFOC)
                    End If
                End If
                ' The thread pauses for one millisecond per header row, between the queued
                ' progress callbacks.
                System.Threading.Thread.Sleep(1)
            Next

            '--- DT Import Sequence ---
            IMPT.ImportedCount = IMPT.DetailTable.Rows.Count
            IMPT.SkippedCount = 1
            Me.BeginInvoke(New UiCallback(AddressOf IMPT.ShowDetailProgress))
            IMPT.DetailTable.AcceptChanges()
            ' AcceptChanges leaves every line Unchanged, so the adapter writes only the rows that
            ' InsertDt marks.
            IMPT.DetailTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf IMPT.InsertDt)

            '------Payment method------
            IMPT.ImportedCount = IMPT.OutputTable.Rows.Count
            IMPT.SkippedCount = 1
            Me.BeginInvoke(New UiCallback(AddressOf IMPT.ShowPaymentProgress))
            IMPT.OutputTable.AcceptChanges()
            ' The same rule applies to payments: only rows that InsertFOC marks are written.
            IMPT.OutputTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf IMPT.InsertFOC)

            IsUpdateDatabase = True

            ' The headers, the deletes and the new lines and payments are written in one
            ' transaction: if a later step throws, the scope is left without Complete, so the
            ' headers written are undone and the old lines and payments come back.
            Using Scope As New Transactions.TransactionScope()
                ' The command builder creates the insert, update and delete commands for the
                ' adapter, so it must exist before Update is called.
                Dim cbm As New MySqlCommandBuilder(_dataAdapters(0))
                _dataAdapters(0).Update(IMPT.HeaderTable)

                '--Delete Detail//
                DeleteTable("pos_ar_in_det", "var_id", "IN", HeaderList.ToArray)
                ' The old lines and payments of the listed ids are deleted after the headers are
                ' written and before the new rows go in, so the new rows with those ids are not
                ' removed.
                DeleteTable("pos_ar_in_pay_met", "var_salid", "IN", HeaderList.ToArray)

                cbm = New MySqlCommandBuilder(_dataAdapters(1))
                _dataAdapters(1).Update(IMPT.DetailTable)
                cbm = New MySqlCommandBuilder(_dataAdapters(2))
                _dataAdapters(2).Update(IMPT.OutputTable)
                ' Complete is reached only if every write above succeeded.
                Scope.Complete()
            End Using

            ' The completion callback is queued only after the transaction has been committed.
            Me.BeginInvoke(New UiCallback(AddressOf IMPT.comp))

            CloseForm("import")

        Catch ex As Exception
            ' Any error, from parsing a date to a failed database write, ends up here. EndProcess
            ' runs before the message is shown.
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try

    End Sub

End Class
