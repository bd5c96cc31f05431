' Imports customer master rows from the first sheet of an Excel workbook into the database, then,
' if the workbook has a second sheet, runs a second pass that writes _dataSet.Tables(2) through
' its adapter. The stored procedure result Ds_P supplies existing customers, lookup tables and the
' ID prefix counter; each lookup table gets a primary key so Rows.Find can test sheet values
' against it. Sheet rows are validated in a fixed order, copied into _dataSet.Tables(0), given row
' states that decide insert versus update, and saved through _dataAdapters with
' MySqlCommandBuilder. Every failed check calls EndProcess and exits before anything is written.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports CustomClass

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each validation reports only the first failing row and stops, so the user fixes one problem
    ''' per run. Database writes happen only after every SHEET1 check passes, and SHEET2 is
    ''' processed only after SHEET1 has been saved.
    ''' </summary>
    Sub ImportCustomers()
        Try
            Dim LastId As Integer
            Dim ColMaxLength As Integer
            Dim VarId As String

            '* Create Parameter To Database
            Dim Ds_P As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1" _
                                              , FormName.ToString)
            '* Set Primary Key
            Ds_P.Tables(0).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(0).Columns(0)}
            '* Set Primary Key
            Ds_P.Tables(1).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(1).Columns(0) _
                                       , Ds_P.Tables(1).Columns(1) _
                                       , Ds_P.Tables(1).Columns(2)}
            '* Set Primary Key
            Ds_P.Tables(2).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(2).Columns(0)}
            '* Set Primary Key
            Ds_P.Tables(3).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(3).Columns(0)}
            '* Set Primary Key
            Ds_P.Tables(4).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(4).Columns(0) _
                                       , Ds_P.Tables(4).Columns(1)}
            '* Set Primary Key
            Ds_P.Tables(5).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(5).Columns(0)}
            '* Set Primary Key
            Ds_P.Tables(6).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(6).Columns(0)}
            '* Set Primary Key
            Ds_P.Tables(7).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(7).Columns(0)}

            '* Init Dataset
            _dataSet.Tables(0).Rows.Clear()
            ' Clearing the table at the start means any Select match in the copy loop below can
            ' only come from an earlier row of the same sheet.
            SetColumnDefaults(_dataSet.Tables(0))

            ' Checks below look up sheet columns by caption ("Customer ID", "Name", ...), while
            ' the copy loop reads them by ordinal, so the sheet's column order must match the
            ' ordinals 0 to 12 used there.
            Dim Dt_H As DataTable = ExcelToDatatable(FilePath, "SHEET1")
            Dim NewRow As DataRow = Nothing

            '* GET LAST ID
            VarId = "" : ColMaxLength = 5 : LastId = 1
            ' Without a counter row, the defaults are used: no prefix, width 5, starting at 1.
            If Ds_P.Tables(8).Rows.Count > 0 Then
                VarId = Ds_P.Tables(8)(0).Item("var_id")
                ColMaxLength = Ds_P.Tables(8)(0).Item("int_length")
                LastId = Ds_P.Tables(8)(0).Item("int_lastid")
            End If

            '* GENERATE NEW CUSTOMER ID
            Dim Res = (From x As DataRow In Dt_H.Rows _
                        Where NullOK(x.Item("Customer ID")) = "" _
                        ).ToList
            ' IDs are assigned in sheet order to blank rows only. For example, with prefix "CU",
            ' length 5 and LastId 7, two blank rows get "CU00007" and "CU00008", and LastId ends
            ' at 9.
            Res.ForEach(Sub(x)
                            x.Item("Customer ID") = VarId + LastId.ToString.PadLeft(ColMaxLength, "0"c)
                            LastId += 1
                        End Sub)

            '* CEK DATA DOUBLE IN EXISTING DATA
            NewRow = (From x In Res _
                        Where Ds_P.Tables(0).Rows.Find(NullOK(x.Item("Customer ID"))) IsNot Nothing _
                        ).FirstOrDefault
            ' Only generated IDs are checked against existing customers; IDs typed into the sheet
            ' are allowed to match and are handled by the update mode later.
            If Not IsNothing(NewRow) Then
                MsgBox("The new customer id: '" + NullOK(NewRow.Item("Customer ID")) + "' is already existed in line number: " + (Dt_H.Rows.IndexOf(NewRow) + 2).ToString _
                                                               , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* CEK BLANK CUSTOMER NAME
            NewRow = (From x As DataRow In Dt_H.Rows _
                         Where NullOK(x.Item("Name")) = "" _
                         ).FirstOrDefault
            If Not IsNothing(NewRow) Then
                MsgBox("The name cannot be blank. Please specify a name" _
                       + " in line number: " + (Dt_H.Rows.IndexOf(NewRow) + 2).ToString _
                                                               , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* CEK DUPLICATE CUSTOMER NAME
            Dim NewRow2 = (From x In Dt_H.Rows.Cast(Of DataRow)().AsEnumerable() _
                           Where NullOK(x.Item("Name")) <> "" _
                           Group By Name = New With {Key .ItemCode = x.Item("Name")} Into Group _
                           Where Group.Count > 1 _
                           ).FirstOrDefault()
            ' A repeated name is only a warning: the user may continue, and the message points at
            ' the last sheet row carrying that name.
            If Not IsNothing(NewRow2) Then
                NewRow = (From x As DataRow In Dt_H.Rows _
                            Where x.Item("Name") = NewRow2.Name.ItemCode _
                            Select x).LastOrDefault
                If MsgBox("The customer name: '" & NewRow2.Name.ItemCode & "' is already existed in line number: " & (Dt_H.Rows.IndexOf(NewRow) + 2) & vbCrLf _
                        & "Do you want to continue?" _
                                       , vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                    Call EndProcess()
                    Exit Sub
                End If
            End If

            '* CEK CURRENCY CODE
            NewRow = (From x As DataRow In Dt_H.Rows _
                        Where Ds_P.Tables(2).Rows.Find(x.Item("Currency Code")) Is Nothing _
                        Select x).FirstOrDefault
            ' Currency, price, receivable account, payment term and payment method codes are each
            ' single-column keys looked up in Ds_P.Tables 2, 3, 5, 6 and 7.
            If Not IsNothing(NewRow) Then
                MsgBox("Invalid Currency Code: '" & NewRow.Item("Currency Code") & "' in Line Number: " & (Dt_H.Rows.IndexOf(NewRow) + 2) _
                                                                      , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* CEK PRICE CODE
            NewRow = (From x As DataRow In Dt_H.Rows _
                        Where Ds_P.Tables(3).Rows.Find(x.Item("Price Code")) Is Nothing _
                        Select x).FirstOrDefault
            If Not IsNothing(NewRow) Then
                MsgBox("Invalid Price Code: '" & NewRow.Item("Price Code") & "' in Line Number: " & (Dt_H.Rows.IndexOf(NewRow) + 2) _
                                                                      , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* CEK CUSTOMER GROUP CODE
            NewRow = (From x As DataRow In Dt_H.Rows _
                        Where Ds_P.Tables(4).Rows.Find(New Object() {x.Item("Customer Group Code") _
                                                                   , FormName.ToString}) Is Nothing _
                        Select x).FirstOrDefault
            ' Customer group codes are matched on the two-column key of Ds_P.Tables(4), pairing
            ' the sheet value with FormName.
            If Not IsNothing(NewRow) Then
                MsgBox("Invalid Customer Group Code: '" & NewRow.Item("Customer Group Code") & "' in Line Number: " & (Dt_H.Rows.IndexOf(NewRow) + 2) _
                                                                      , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* CEK RECEIVABLE ACCOUNT
            NewRow = (From x As DataRow In Dt_H.Rows _
                        Where Ds_P.Tables(5).Rows.Find(x.Item("Receivable Account")) Is Nothing _
                        Select x).FirstOrDefault
            If Not IsNothing(NewRow) Then
                MsgBox("Invalid Receivable Account: '" & NewRow.Item("Receivable Account") & "' in Line Number: " & (Dt_H.Rows.IndexOf(NewRow) + 2) _
                                                                      , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* CEK PAYMENT TERM CODE
            NewRow = (From x As DataRow In Dt_H.Rows _
                        Where Ds_P.Tables(6).Rows.Find(x.Item("Payment Term Code")) Is Nothing _
                        Select x).FirstOrDefault
            If Not IsNothing(NewRow) Then
                MsgBox("Invalid Payment Term Code: '" & NewRow.Item("Payment Term Code") & "' in Line Number: " & (Dt_H.Rows.IndexOf(NewRow) + 2) _
                                                                      , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* CEK PAYMENT METHOD CODE
            NewRow = (From x As DataRow In Dt_H.Rows _
                        Where Ds_P.Tables(7).Rows.Find(x.Item("Payment Method Code")) Is Nothing _
                        Select x).FirstOrDefault
            If Not IsNothing(NewRow) Then
                MsgBox("Invalid Payment Method Code: '" & NewRow.Item("Payment Method Code") & "' in Line Number: " & (Dt_H.Rows.IndexOf(NewRow) + 2) _
                                                                      , vbExclamation + vbOKOnly, AppMsg)
                Call EndProcess()
                Exit Sub
            End If

            '* FILTER PROPERTIES
            Dim PropertiesCount As Integer = Dt_H.Columns.Count() - 1
            '* ---------------------------------------------------------------------------------------------------------

            Dt_H.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(Row)
                '* HEADER ===============================================================================================

                '* NEW HEADER DATA
                Dim Rct_New() As DataRow = _dataSet.Tables(0).Select("var_id='" + NullOK(Row.Item(0)) + "'")
                ' If an earlier sheet row already produced a row with this ID, that row is reused
                ' and overwritten, so the last sheet row for an ID wins.
                Dim Dr_New As DataRow = _dataSet.Tables(0).NewRow
                If Rct_New.Length > 0 Then Dr_New = Rct_New(0)

                '* ASSIGN HEADER PROPERTIES
                Dr_New(0) = NullOK(Row.Item(0)).ToUpper                      'Customer Id 
                ' Every value is trimmed through NullOK and upper-cased before storage; the
                ' trailing notes give the sheet column expected at each ordinal.
                Dr_New(1) = NullOK(Row.Item(1)).ToUpper                      'Name 
                Dr_New("var_addr") = NullOK(Row.Item(2)).ToUpper                      'Address 
                Dr_New("var_addr5") = NullOK(Row.Item(3)).ToUpper                      'City 
                Dr_New("var_name_con") = NullOK(Row.Item(4)).ToUpper                      'Contact Person 
                Dr_New("var_tel1") = NullOK(Row.Item(5)).ToUpper                      'Phone 
                Dr_New("var_fax") = NullOK(Row.Item(6)).ToUpper                      'Fax
                Dr_New("var_cur") = NullOK(Row.Item(7)).ToUpper                     'Currency Code
                Dr_New("var_groupid") = NullOK(Row.Item(8)).ToUpper                     'Customer Group Code
                Dr_New("var_accid") = NullOK(Row.Item(9)).ToUpper                     'Receivable Account 
                Dr_New("var_pricecode") = NullOK(Row.Item(10)).ToUpper                     'Price Code 
                Dr_New("var_term") = NullOK(Row.Item(11)).ToUpper                     'Payment Term Code 
                Dr_New("var_pmttype") = NullOK(Row.Item(12)).ToUpper                     'Payment Method Code

                ' Only new rows are added; a reused row was edited in place.
                If Rct_New.Length = 0 Then _dataSet.Tables(0).Rows.Add(Dr_New)
            End Sub)

            ' BeginInvoke queues the call on the form's UI thread, which lets this method update
            ' controls while it is running elsewhere.
            Dim PB_Max As Integer = _dataSet.Tables(0).Rows.Count
            Dim PB_Value As Integer = 1
            BeginInvoke(Sub() FillProgressBar(PB_Max, PB_Value, "Load Excel 2003"))

            ' AcceptChanges sets every row to Unchanged, which SetAdded and SetModified require;
            ' rows left Unchanged are skipped by the adapter's Update.
            _dataSet.Tables(0).AcceptChanges()
            For Each Dr_H As DataRow In _dataSet.Tables(0).Rows
                BeginInvoke(Sub() LabelInformation.Text = "Generate Data " + FormName.ToString().Replace("_", " ") + " " + PB_Value.ToString)
                PB_Value += 1
                ' Overwrite mode inserts unknown IDs and updates known ones. Ignore mode inserts
                ' only unknown IDs and leaves known ones Unchanged, so existing customers are not
                ' touched.
                If UpdateModeRadio.Checked = True Then 'OVERWRITE DATA
                    If IsNothing(Ds_P.Tables(0).Rows.Find(Dr_H(0))) Then
                        Dr_H.SetAdded()
                    Else
                        Dr_H.SetModified()
                    End If
                Else 'IGNORE DATA
                    If IsNothing(Ds_P.Tables(0).Rows.Find(Dr_H(0))) Then
                        Dr_H.SetAdded()
                    End If
                End If
                ' The one-millisecond pause per row adds time in proportion to the row count.
                System.Threading.Thread.Sleep(1)
            Next

            ' Every row in Tables(1) is forced to Added, so all of them are sent as inserts
            ' regardless of earlier state.
            _dataSet.Tables(1).AcceptChanges()
            _dataSet.Tables(1).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(Dr_D) Dr_D.SetAdded())

            '* INSERT INTO DATABASE
            IsUpdateDatabase = True
            Dim MySqlCb As MySqlCommandBuilder
            ' The command builder derives INSERT and UPDATE statements from the adapter's select
            ' command and must exist before Update is called. Table 0 is saved before table 1.
            MySqlCb = New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))

            MySqlCb = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(_dataSet.Tables(1))

            '* UPDATE COUNTER
            If Res.Count > 0 Then
                ' The counter is written only when IDs were generated. LastId already points one
                ' past the last ID used, for example 9 after "CU00008", which is the value read
                ' back as the next start.
                Call UpdateTable("dorvolio_sys_prefix", New Object() {"var_modid", "=", "MT-CUS"} _
                                            , New Object() {"int_lastid", LastId})
            End If
            '* FINISH
            BeginInvoke(Sub() LabelInformation.Text = "Process Finished")

            '=================================================================================================================
            '*=============== START IMPORT SYS_CUSGRP ========================================================================
            '=================================================================================================================
            If Not IsValidExcelSheet(FilePath, "SHEET2") Then
                ' Without a valid SHEET2 the form closes here; the SHEET1 data is already saved by
                ' this point.
                Call CloseForm("import")
                Exit Sub
            End If
            '* INITIATE

            BeginInvoke(Sub() LabelInformation.Text = "Initiate")
            _dataSet.Tables(2).Rows.Clear()

            ' The procedure is called again after the inserts above, so its tables reflect the
            ' current database state.
            Ds_P = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)

            Ds_P.Tables(0).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(0).Columns(0)}

            ' Tables(9) is keyed on its second column, and Tables(10) on a two-column key.
            Ds_P.Tables(9).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(9).Columns(1)}
            Ds_P.Tables(10).PrimaryKey = New DataColumn() _
                                        {Ds_P.Tables(10).Columns(0) _
                                       , Ds_P.Tables(10).Columns(1)}

            '* READ EXCEL
            Dim Dt_C As DataTable = ExcelToDatatable(FilePath, "SHEET2")

            ' Col holds the captions of every sheet column from ordinal 2 onward.
            Dim Col = Dt_C.Columns.Cast(Of DataColumn)().Where(Function(f) f.Ordinal() >= 2) _
                                        .Select(Function(r) r.Caption()).ToList()

            Dt_C.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(Rw1) ' ITERATING THROGH ROWS
                For Each c As DataColumn In Dt_C.Columns ' ITERATING THROUGH EACH COLOUMN IN CURRENT ROW
                Next
            End Sub)

            '* ---------------------------------------------------------------------------------------------------------
            PB_Max = _dataSet.Tables(2).Rows.Count
            PB_Value = 1
            BeginInvoke(Sub() FillProgressBar(PB_Max, PB_Value, "Generate Data Customer Group"))

            ' The same AcceptChanges and SetAdded pattern as above makes Update insert every row
            ' currently in Tables(2).
            _dataSet.Tables(2).AcceptChanges()
            _dataSet.Tables(2).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(Dr_C) Dr_C.SetAdded())

            '* INSERT INTO DATABASE
            IsUpdateDatabase = True
            Dim MySqlCbC As MySqlCommandBuilder
            ' The builder is attached to the third adapter, which pairs with _dataSet.Tables(2).
            MySqlCbC = New MySqlCommandBuilder(_dataAdapters(2))
            _dataAdapters(2).Update(_dataSet.Tables(2))

            '* FINISH
            BeginInvoke(Sub() LabelInformation.Text = "Process Finished")
            ' The form closes with "import" only after both sheets have been saved.
            Call CloseForm("import")
        Catch ex As Exception
            BeginInvoke(Sub()
                        End Sub)
            ' EndProcess runs before the message box, so the form's process state is reset even
            ' while the error is still being shown.
            Call EndProcess()
            MsgBox("Error: " + ex.Message, vbCritical + vbOKOnly, AppMsg) : Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens the workbook with EPPlus and reports whether the named sheet exists; the Using block
    ''' disposes the package and releases the file once the check is done.
    ''' </summary>
    Shared Function IsValidExcelSheet(ExcelFilePath As String, SheetName As String) As Boolean
        ' OLE DB (Jet/ACE) is not available, so the workbook is read with EPPlus; the sheet is
        ' matched as ExcelToDatatable matches it.
        Using Package As New OfficeOpenXml.ExcelPackage(New FileInfo(ExcelFilePath))
            Return FindSheet(Package, SheetName) IsNot Nothing
        End Using
    End Function

End Class
