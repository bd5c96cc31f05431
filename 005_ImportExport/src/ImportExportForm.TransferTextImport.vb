' Imports pipe-delimited inventory transfer text files into the form's tables, checks them against
' lookup data, and saves them through the form's two data adapters. Each five-field line opens a
' document and becomes a DetailTable row. Each seven-field line is a transfer line tied to the
' last document read and becomes a SourceTable row. Detail rows are saved first, then run through
' a chain of checks, and the first failing row shows a message and ends the run. After that,
' output rows are marked added or modified against existing open entries, and both tables are
' written.
Imports System.IO
Imports MySql.Data.MySqlClient
Imports CustomClass

Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Any exception, including a bad date or number in a file, falls to the single Catch, which
    ''' ends the process and shows the message.
    ''' </summary>
    Public Sub IMP_IC_TF_Text_File()
        Try
            Dim im As New EntryImporter With {.Owner = Me}
            With im
                ' ImportData holds six lookup tables from the procedure, keyed by form name. Later
                ' checks and the update-mode logic search them with Rows.Find.
                .ImportData = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
                Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_2", "P1", FormName.ToString, "P2", Nothing, "P3", Nothing)
                ' Rows.Find throws unless a primary key is set, so every lookup table gets one
                ' here. Table 0 is keyed on id plus status, so finding {id, "Open"} matches only
                ' an entry that is still open.
                .ImportData.Tables(0).PrimaryKey = {.ImportData.Tables(0).Columns(0), .ImportData.Tables(0).Columns(1)}
                .ImportData.Tables(1).PrimaryKey = {.ImportData.Tables(1).Columns(0)}
                .ImportData.Tables(2).PrimaryKey = {.ImportData.Tables(2).Columns(0)}
                .ImportData.Tables(3).PrimaryKey = {.ImportData.Tables(3).Columns(0)}
                .ImportData.Tables(4).PrimaryKey = {.ImportData.Tables(4).Columns(0), .ImportData.Tables(4).Columns(1)}
                .ImportData.Tables(5).PrimaryKey = {.ImportData.Tables(5).Columns(0)}

                ' Copy takes both schema and rows, so later row-state changes happen on these
                ' copies, not on the form's own tables.
                .OutputTable = _dataSet.Tables(0).Copy
                .HeaderTable = _dataSet.Tables(1).Copy
                OrderColumns(.OutputTable, "var_id", "var_type", "var_claid", "var_ref", "var_desc", "var_create", "var_modify", "dat_create", "dat_modify", "dat_date", "var_cur", "var_status")
                OrderColumns(.HeaderTable, "var_id", "int_maxline", "var_itemid", "var_desc", "var_fromlocid", "var_tolocid", "var_claid", "var_uomid", "dou_qty")
                OrderColumns(_dataSet.Tables(2), "int_line", "var_itemid", "var_locid", "var_uomid", "dou_qty")

                ' Clone copies only the schema, so both staging tables start empty. Rows.Add later
                ' fills them by column position in this schema.
                .DetailTable = Ds.Tables(0).Clone
                .SourceTable = Ds.Tables(1).Clone

                ' The defaults of 5 and an empty reference stay unless table 5 has a row, in which
                ' case its first row supplies both. BatchNumber is also the fallback value for an
                ' unreadable price field.
                .BatchNumber = 5
                .BatchReference = ""
                If .ImportData.Tables(5).Rows.Count > 0 Then
                    .BatchReference = .ImportData.Tables(5)(0)("var_id")
                    .BatchNumber = .ImportData.Tables(5)(0)("int_qty")
                End If


                '--------------read between lines---------------
                For Each FileName In FilePaths
                    ' DocNo is reset for each file, so line records that appear before any header
                    ' in a file carry an empty document number.
                    Using objReader As New StreamReader(FileName)
                    Dim ctr As Boolean = True
                    Dim DocNo As String = ""
                    While ctr = True
                        Dim sLine As String
                        sLine = objReader.ReadLine
                        If sLine Is Nothing Then
                            ctr = False
                        Else
                            ' Quotes are stripped after splitting, so a quoted field that contains
                            ' a pipe is still split. Only counts of 5 and 7 are handled; any other
                            ' line is skipped without notice.
                            Dim str As String() = sLine.Split("|")
                            For i As Integer = 0 To str.Count - 1
                                str(i) = str(i).Replace("""", "")
                            Next
                            If str.Count = 5 Then
                                DocNo = str(0)
                                ' The date is read as DDMMYYYY: characters 0–1 are the day, 2–3
                                ' the month, and the rest the year. An empty field gives Nothing,
                                ' which is the default Date. Non-digits make CInt throw.
                                Dim DocDate As Date = If(str(1) <> "", New Date(CInt(str(1).Substring(4)), CInt(str(1).Substring(2, 2)), CInt(str(1).Substring(0, 2))), Nothing)
                                Dim FromLoc As String = str(2)
                                Dim ToLoc As String = str(3)
                                Dim Remark As String = str(4)
                                ' A header row takes the document number, the fixed type, two
                                ' blanks, the remark and the date, in that order.
                                .DetailTable.Rows.Add(DocNo, "Inventory Transfer", "", "", Remark, DocDate)
                            ElseIf str.Count = 7 Then
                                Dim ToLoc As String = str(0)
                                Dim FromLoc As String = str(1)
                                Dim Item As String = str(2)
                                Dim Qty As Integer = ToDouble(str(3), 0)
                                Dim TestDate As Date = If(str(4) <> "", New Date(CInt(str(4).Substring(4)), CInt(str(4).Substring(2, 2)), CInt(str(4).Substring(0, 2))), Nothing)
                                Dim Note As String = str(5)
                                Dim Price As Double = ToDouble(str(6), .BatchNumber)
                                ' Values go in by position, so their order must match the
                                ' SourceTable columns. The unit is always "Ea", and the line
                                ' belongs to the header read before it.
                                .SourceTable.Rows.Add(DocNo, Item, Note, FromLoc, ToLoc, "", "Ea", Price)
                            End If
                        End If
                    End While
                    End Using
                Next

                ' Every detail row goes through SaveEntry before any check runs. IsAborted is
                ' tested only after all of them.
                .DetailTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .SaveEntry)

                If .IsAborted Then
                    EndProcess()
                    Exit Sub
                End If

                Dim dr As DataRow
                ' Each check below uses the same pattern. Where picks failing rows, Select applies
                ' the Set… step, and FirstOrDefault stops at the first one. Record number is index
                ' + 2, which allows for a header line plus 1-based counting. Column number is
                ' index + 1.
                dr = .DetailTable.Rows.Cast(Of DataRow).Where(AddressOf .IsEntryOpen).Select(AddressOf SetEntryNo).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox(String.Concat("The entry no: '", NullOK(dr("Entry No")), "' is already posted or deleted.", vbNewLine, _
                          "- Column Number: ", .DetailTable.Columns.IndexOf("Entry No") + 1, vbNewLine, _
                          "- Record Number: ", .DetailTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                ' ColumnNames must be set before IsAllowedType runs, because it holds the one
                ' accepted type.
                .ColumnNames = {"Inventory Transfer"}
                dr = .DetailTable.Rows.Cast(Of DataRow).Where(AddressOf .IsAllowedType).Select(AddressOf SetType).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox(String.Concat("The type: '", NullOK(dr("Type")), "' is not found.", vbNewLine, _
                          "- Column Number: ", .DetailTable.Columns.IndexOf("Type") + 1, vbNewLine, _
                          "- Record Number: ", .DetailTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                ' SysClass("") is the CLASS setting, read once for the class checks below.
                Dim ClassRequired As Boolean = SysClass("")
                ' A row with no class id is flagged only when ClassRequired is true. A row that
                ' has one is flagged when it is missing from the lookup.
                dr = .DetailTable.Rows.Cast(Of DataRow).Where(Function(r) .IsClassMissing(r) AndAlso (ClassRequired OrElse NullOK(r("Class ID")).Trim <> "")).Select(AddressOf SetClass).FirstOrDefault
                If Not IsNothing(dr) Then
                    ' The query above takes only rows with a class id, or all when ClassRequired.
                    MsgBox(String.Concat("The class id: '", NullOK(dr("Class ID")), "' is not found in Sheet1.", vbNewLine, _
                   "- Column Number: ", .DetailTable.Columns.IndexOf("Class ID") + 1, vbNewLine, _
                   "- Record Number: ", .DetailTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                ' Location checks run on SourceTable, so reported record numbers refer to line
                ' rows, not headers.
                dr = .SourceTable.Rows.Cast(Of DataRow).Where(AddressOf .IsMissingFromLocation).Select(AddressOf SetFromLocMasterData).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox(String.Concat("The from location id: '", NullOK(dr("Location ID")), "' is not found in Sheet2.", vbNewLine, _
                    "- Column Number : ", .SourceTable.Columns.IndexOf("Location ID") + 1, vbNewLine, _
                    "- Record Number : ", .SourceTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                dr = .SourceTable.Rows.Cast(Of DataRow).Where(AddressOf .IsMissingToLocation).Select(AddressOf SetToLocMasterData).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox(String.Concat("The to location id: '", NullOK(dr("Location ID")), "' is not found in Sheet2.", vbNewLine, _
                    "- Column Number : ", .SourceTable.Columns.IndexOf("Location ID") + 1, vbNewLine, _
                    "- Record Number : ", .SourceTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                ' Line rows follow the same class rule as header rows.
                dr = .SourceTable.Rows.Cast(Of DataRow).Where(Function(r) .IsClassMissingFromItems(r) AndAlso (ClassRequired OrElse NullOK(r("Class ID")).Trim <> "")).Select(AddressOf SetClassDetail).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox(String.Concat("The class id: '", NullOK(dr("Class ID")), "' is not found in Sheet2.", vbNewLine, _
                   "- Column Number: ", .SourceTable.Columns.IndexOf("Class ID") + 1, vbNewLine, _
                   "- Record Number: ", .SourceTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                dr = .SourceTable.Rows.Cast(Of DataRow).Where(AddressOf .IsMissingItem).Select(AddressOf SetItemMasterData).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox(String.Concat("The item id: '", NullOK(dr("Item ID")), "' is not found in Sheet2.", vbNewLine, _
                    "- Column Number : ", .SourceTable.Columns.IndexOf("Item ID") + 1, vbNewLine, _
                    "- Record Number : ", .SourceTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                dr = .SourceTable.Rows.Cast(Of DataRow).Where(AddressOf .IsMissingItemUom).Select(AddressOf SetUomDetail).FirstOrDefault
                If Not IsNothing(dr) Then
                    MsgBox(String.Concat("The uom id: '", NullOK(dr("Uom ID")), "' is not found in Sheet2.", vbNewLine, _
                    "- Column Number : ", .SourceTable.Columns.IndexOf("Uom ID") + 1, vbNewLine, _
                    "- Record Number : ", .SourceTable.Rows.IndexOf(dr) + 2), MsgBoxStyle.Exclamation, AppMsg)
                    EndProcess() : Exit Sub
                End If

                ' ProcessedCount and ProcessedCount2 drive the progress bar. BeginInvoke hands the
                ' UI update to the form's thread.
                .ProcessedCount = .OutputTable.Rows.Count
                .ProcessedCount2 = 1
                BeginInvoke(New UiCallback(AddressOf .ResetProgressBar))
                ' SetAdded and SetModified work only on Unchanged rows, so AcceptChanges must come
                ' before the loop.
                .OutputTable.AcceptChanges()


                Dim intRowAffect As Integer = 0
                Dim lstKey As New List(Of Object)
                Dim rowImporter As EntryImporter.RowImporter = Nothing
                ' The loop reuses dr. Each RowImporter is built from the previous one.
                For Each dr In .OutputTable.Rows
                    rowImporter = New EntryImporter.RowImporter(rowImporter)
                    rowImporter.TargetRow = dr
                    rowImporter.Job = im
                    BeginInvoke(New UiCallback(AddressOf rowImporter.ReportProgress))
                    .ProcessedCount2 += 1
                    ' In update mode, an open existing id becomes a modification and any other id
                    ' an insert, and every id goes into lstKey. In insert mode, only new ids are
                    ' added and listed, and header rows of existing open ids are removed. Rows
                    ' left Unchanged are skipped by the adapter's Update. intRowAffect counts only
                    ' inserts.
                    If UpdateModeRadio.Checked = True Then
                        If .ImportData.Tables(0).Rows.Find(New Object() {dr("var_id"), "Open"}) IsNot Nothing Then
                            dr.SetModified()
                        Else
                            dr.SetAdded()
                            intRowAffect += 1
                        End If
                        lstKey.Add(dr("var_id"))
                    Else
                        If .ImportData.Tables(0).Rows.Find(New Object() {dr("var_id"), "Open"}) Is Nothing Then
                            dr.SetAdded()
                            lstKey.Add(dr("var_id"))
                            intRowAffect += 1
                        Else
                            .HeaderTable.Rows.Cast(Of DataRow).Where(AddressOf rowImporter.MatchesVariableId).ToList.ForEach(AddressOf rowImporter.RemoveRow)
                        End If
                    End If
                    ' A 1 ms sleep between rows gives the queued progress callbacks time to run.
                    Threading.Thread.Sleep(1)
                Next
                '----------------------Detail------------------------------
                .ProcessedCount = .HeaderTable.Rows.Count
                .ProcessedCount2 = 1
                BeginInvoke(New UiCallback(AddressOf .InitializeProgressBar))
                ' This resets header rows to Unchanged before AdvanceRow processes each one.
                .HeaderTable.AcceptChanges()
                .HeaderTable.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf .AdvanceRow)
                IsUpdateDatabase = True
                ' The command builder generates the insert, update and delete commands that Update
                ' needs on the first adapter.
                Dim cb As New MySqlCommandBuilder(_dataAdapters(0))
                _dataAdapters(0).Update(.OutputTable)
                ' Existing dorvolio_ic_tf_det rows for the listed ids are deleted after the output
                ' rows are written and before the second adapter writes HeaderTable.
                DeleteTable("dorvolio_ic_tf_det", "var_id", "IN", lstKey.ToArray)

                cb = New MySqlCommandBuilder(_dataAdapters(1))
                _dataAdapters(1).Update(.HeaderTable)

                BeginInvoke(New UiCallback(AddressOf .CompleteProgress))
                ' The import form closes only after both adapters finish without an exception.
                CloseForm("import")

            End With
        Catch ex As Exception
            ' EndProcess runs before the message box, the same order used by every early exit
            ' above.
            EndProcess()
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

End Class
