' Imports an Excel sheet of POS location, item and stock location rows and saves them to MySQL
' through the form's first data adapter. IMP_POS_LOC_ITE reads existing keys from a stored
' procedure and checks the sheet. It rejects the whole file at the first invalid or duplicate id.
' It then fills _dataSet.Tables(0) through AddStockLocationRow and sets each row's state, so the
' adapter's Update inserts or updates rows as the selected mode requires. Progress and result
' messages reach the UI thread through BeginInvoke, and any exception ends the process with an
' error box.
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Import Location and Item"
    Public Sub IMP_POS_LOC_ITE()
        Try
            Dim DS_Proc As DataSet
            Dim DT_Header As DataTable
            Dim DR As DataRow
            Dim DR_Pk As DataRow
            ' Table 2 of the result holds the existing location item rows, keyed on its first two
            ' columns, so Rows.Find can later tell whether an imported row is new.
            DS_Proc = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", New Object() {"P1", FormName.ToString})
            DS_Proc.Tables(0).PrimaryKey = {DS_Proc.Tables(0).Columns(0)} 'HEADER
            DS_Proc.Tables(1).PrimaryKey = {DS_Proc.Tables(1).Columns(0)} 'DETAIL_PO_ITEMS
            DS_Proc.Tables(2).PrimaryKey = {DS_Proc.Tables(2).Columns(0), DS_Proc.Tables(2).Columns(1)} 'LOCATION_ITEMS
            ' Clearing first keeps rows from an earlier run out of this import.
            _dataSet.Tables(0).Rows.Clear()
            DT_Header = ExcelToDatatable(FilePath, "SHEET1")
            DR = Nothing
            ' A row fails on a missing, non-5-character, non-numeric or non-positive id. Only the
            ' first failing row is reported, and nothing is saved.
            DR = (From Table1 In DT_Header.Rows.Cast(Of DataRow)() Where (IsNothing(Table1.Item("POS Location Id")) OrElse
                                                                          Len(Table1.Item("POS Location Id")) <> 5 OrElse
                                                                          NotIsEnglish(Table1.Item("POS Location Id")) OrElse
                                                                          Not IsEnglish(Table1.Item("POS Location Id")) OrElse
                                                                          Not IsNumeric(Table1.Item("POS Location Id")) OrElse
                                                                          Integer.Parse(Table1.Item("POS Location Id")) <= 0)).FirstOrDefault
            If Not IsNothing(DR) Then
                MsgBox("Invalid POS Location Id: '" & DR.Item("POS Location Id") & "' in line number: " & DT_Header.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ' A 10-digit Item Id can be above 2147483647, so it is parsed as a Long.
            DR = (From Table1 In DT_Header.Rows.Cast(Of DataRow)() Where (IsNothing(Table1.Item("Item Id")) OrElse
                                                                         Len(Table1.Item("Item Id")) <> 10 OrElse
                                                          NotIsEnglish(Table1.Item("Item Id")) OrElse
                                                        Not IsEnglish(Table1.Item("Item Id")) OrElse
                                                           Not IsNumeric(Table1.Item("Item Id")) OrElse
                                                           Long.Parse(Table1.Item("Item Id")) <= 0)).FirstOrDefault
            If Not IsNothing(DR) Then
                MsgBox("Invalid Item Id: '" & DR.Item("Item Id") & "' in line number: " & DT_Header.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If


            ' Takes the first location and item pair that appears on more than one sheet row.
            Dim GRP_PRIMARY_KEY = (From Table1 In DT_Header.Rows.Cast(Of DataRow)().AsEnumerable() _
                        Group By PRIMARY_KEY = New With {
                    .POS_Location_Id = Table1.Item("POS Location Id"),
                    .Item_Id = Table1.Item("Item Id")} Into GroupDataRow = Group
                        Where GroupDataRow.Count > 1).FirstOrDefault
            If Not IsNothing(GRP_PRIMARY_KEY) Then
                DR = (From Table1 In DT_Header.Rows.Cast(Of DataRow)() _
       Where ((Table1.Item("POS Location Id") = GRP_PRIMARY_KEY.GroupDataRow(1).Item("POS Location Id")) _
       AndAlso (Table1.Item("Item Id") = GRP_PRIMARY_KEY.GroupDataRow(1).Item("Item Id")))).LastOrDefault
                MsgBox("Duplicate POS Location Id: '" & DR.Item("POS Location Id") & "'  and Item Id: '" & DR.Item("Item Id") & "' in line number: " & DT_Header.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            'Location_Items
            DR = (From Table1 In DT_Header.Rows.Cast(Of DataRow)() _
                  Where (IsNothing(Table1.Item("Stock Location Id")) OrElse
                                                                         Len(Table1.Item("Stock Location Id")) <> 5 OrElse
                                                          NotIsEnglish(Table1.Item("Stock Location Id")) OrElse
                                                        Not IsEnglish(Table1.Item("Stock Location Id")) OrElse
                                                           Not IsNumeric(Table1.Item("Stock Location Id")) OrElse
                                                           Integer.Parse(Table1.Item("Stock Location Id")) <= 0)).FirstOrDefault
            If Not IsNothing(DR) Then
                MsgBox("Invalid Stock Location Id: '" & DR.Item("Stock Location Id") & "' in line number: " & DT_Header.Rows.IndexOf(DR) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If


            ' Each sheet row goes through AddStockLocationRow. The resulting row count of
            ' _dataSet.Tables(0) becomes the progress bar total.
            DT_Header.Rows.Cast(Of DataRow)().ToList.ForEach(AddressOf AddStockLocationRow)
            pbCounter = _dataSet.Tables(0).Rows.Count
            bw_PBCount = 1
            Me.BeginInvoke(New MethodInvoker(AddressOf PerformStep_BW_PBCount))
            ' AcceptChanges marks every row Unchanged, so Update writes only rows given a state
            ' below. In insert mode, rows whose key already exists stay Unchanged and are skipped.
            _dataSet.Tables(0).AcceptChanges()
            For Each DR_Pk In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New MethodInvoker(AddressOf PerformStep))
                bw_PBCount += 1
                If UpdateModeRadio.Checked = True Then
                    ' The lookup passes the row's first two columns in the same order as table 2's
                    ' key, so the column order of both tables must match.
                    If Not IsNothing(DS_Proc.Tables(2).Rows.Find({DR_Pk(0), DR_Pk(1)})) Then
                        DR_Pk.SetModified()
                    Else
                        DR_Pk.SetAdded()
                    End If
                Else
                    If IsNothing(DS_Proc.Tables(2).Rows.Find({DR_Pk(0), DR_Pk(1)})) Then
                        DR_Pk.SetAdded()
                    End If
                End If
                ' The one-millisecond pause per row yields the worker so the queued progress steps
                ' can run.
                Thread.Sleep(1)
            Next
            IsUpdateDatabase = True
            ' The command builder supplies the INSERT and UPDATE commands that Update needs for
            ' Added and Modified rows.
            Dim daCommandBuilder As New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))
            Me.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf WorkDoneMessage))
            CloseForm("import")
        Catch ex As Exception
            ' On any failure the error message is queued to the UI thread before the process ends,
            ' and the exception text is shown.
            Me.BeginInvoke(New MethodInvoker(AddressOf WorkErrorMessage))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

#End Region
End Class
