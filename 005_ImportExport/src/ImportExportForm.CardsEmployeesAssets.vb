Imports System.Threading
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Membership card types"
    ''' <summary>
    ''' SHEET1 columns used here: 6 discount type, 7 payment type, 8 card payable account,
    ''' 9 saving point account (Data table 1 holds the accounts).
    ''' </summary>
    Partial Friend Class MembershipCardTypeImportContext
        Public ExcludedCodes As String()
        Public RepeatedGroup As Object

        ' The rows that repeat the card type id (column 0) or name (column 1) found twice.
        Public Function IsRowOfRepeatedId(ByVal row As DataRow) As Boolean
            Return NullOK(row(0)) = NullOK(RepeatedGroup.Name.ItemCode)
        End Function

        Public Function IsRowOfRepeatedName(ByVal row As DataRow) As Boolean
            Return NullOK(row(1)) = NullOK(RepeatedGroup.Name.ItemCode)
        End Function

        Public Function InvalidDiscountType(ByVal row As DataRow) As Boolean
            Return Not ExcludedCodes.Contains(NullOK(row(6)).Trim().ToUpper())
        End Function

        Public Function InvalidPayType(ByVal row As DataRow) As Boolean
            Return Not ExcludedCodes.Contains(NullOK(row(7)).Trim().ToUpper())
        End Function

        Public Function InvalidCardPayableAccount(ByVal row As DataRow) As Boolean
            Return NullOK(row(8)).Trim() <> "" AndAlso IsNothing(Data.Tables(1).Rows.Find(NullOK(row(8)).Trim()))
        End Function

        Public Function InvalidSavingPointAccount(ByVal row As DataRow) As Boolean
            Return NullOK(row(9)).Trim() <> "" AndAlso IsNothing(Data.Tables(1).Rows.Find(NullOK(row(9)).Trim()))
        End Function
    End Class
#End Region

#Region "Report export progress"
    Friend Class ExportState
        Public Form As SYS_IE
        Public RecordCount As Integer
        Public Value As Integer

        Public Sub Excel()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = RecordCount
        End Sub

        Public Sub Display()
            Form.lblLoading.Text = "Now exporting " & Form.ProgressValue & " " & (Value - 1) & " of " & RecordCount & " records"
            Form.PercentLabel.Text = If(RecordCount > 0, ((Value - 1) * 100 / RecordCount).ToString("0.##"), "0") & " %"
            If Form.ProgressIndicator.Value < Form.ProgressIndicator.Maximum Then Form.ProgressIndicator.Value += 1
        End Sub

        Public Sub Compltet()
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
            Form.PercentLabel.Text = "100 %"
        End Sub
    End Class
#End Region

#Region "Employees"
    ''' <summary>
    ''' True for an ID that is in Table (MustExist False: a known employee), or for a given ID
    ''' that is not (MustExist True: an unknown group or position; a blank one is allowed).
    ''' </summary>
    Private Shared Function CheckIDStatus(ByVal Table As DataTable, ByVal ID As String, ByVal MustExist As Boolean) As Boolean
        Dim Found As Boolean = ID.Trim <> "" AndAlso Not IsNothing(Table.Rows.Find(ID.Trim))
        Return If(MustExist, ID.Trim <> "" AndAlso Not Found, Found)
    End Function

    ''' <summary>
    ''' One employee of SHEET1, read by column position: 0 Employee ID, 1 Employee Name Eng,
    ''' 2 Employee No, 3 Gender, 4 ID No, 5 Tax ID, 6 Tax Code, 7 Salary, 8 OT Salary, 9 Date of
    ''' Birth, 10 Start Date, 11 End Date, 12 Hold Date.
    ''' </summary>
    Friend Class EmpInfo
        Public Code As String = ""
        Public Name, EmpID, Gender, TaxID, TaxCode As GroupKey(Of Object)
        Public IDNo As String
        Public OrgSalary, OTSalary As Double
        Public DOB, StartDate, EndDate, HoldDate As Object

        Public Shared Function IsValidField(ByVal Index As Integer) As Boolean
            Return Index >= 0 AndAlso Index <= 12
        End Function

        Public Sub Update(ByVal Index As Integer, ByVal Value As Object)
            Select Case Index
                Case 0 : Code = NullOK(Value).Trim.ToUpper
                Case 1 : Name = New GroupKey(Of Object)(NullOK(Value).Trim)
                Case 2 : EmpID = New GroupKey(Of Object)(NullOK(Value).Trim)
                Case 3 : Gender = New GroupKey(Of Object)(NullOK(Value).Trim)
                Case 4 : IDNo = NullOK(Value).Trim
                Case 5 : TaxID = New GroupKey(Of Object)(NullOK(Value).Trim)
                Case 6 : TaxCode = New GroupKey(Of Object)(NullOK(Value).Trim)
                Case 7 : OrgSalary = ToDouble(Value, 2)
                Case 8 : OTSalary = ToDouble(Value, 2)
                Case 9 : DOB = ToDateTime(Value)
                Case 10 : StartDate = ToDateTime(Value)
                Case 11 : EndDate = ToDateTime(Value)
                Case 12 : HoldDate = ToDateTime(Value)
            End Select
        End Sub

        ''' <summary>An employee needs an ID and a name.</summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Code <> "" AndAlso Name IsNot Nothing AndAlso NullOK(Name.ItemCode) <> "" AndAlso
                       EmpID IsNot Nothing AndAlso Gender IsNot Nothing AndAlso TaxID IsNot Nothing AndAlso TaxCode IsNot Nothing
            End Get
        End Property
    End Class
#End Region

#Region "Fixed assets"
    ''' <summary>
    ''' Fixed asset items (FA_ITE) from SHEET1, laid out as dorvolio_mt_ite. An Asset ID of
    ''' "***NEW***" takes the next item id; item codes and barcodes must not repeat, names must
    ''' be given and a repeated name is confirmed first.
    ''' </summary>
    Public Sub IMP_FA_ITE()
        Try
            Dim Lookup As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            Lookup.Tables(0).PrimaryKey = {Lookup.Tables(0).Columns(0)}
            _dataSet.Tables(0).Rows.Clear()
            Dim Dt As DataTable = ExcelToDatatable(FilePath, "SHEET1")

            For Each r As DataRow In Dt.Rows.Cast(Of DataRow).Where(AddressOf IsAssetIdNewMarker).ToList
                r("Asset ID") = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "MT-ITE", "P2", 1)
            Next

            Dim Dup = Dt.Rows.Cast(Of DataRow).Where(AddressOf IsItemCodeFilled).GroupBy(AddressOf ItemCodeKey, AddressOf SelectItemCodeRow, AddressOf CreateItemCodeGroup).Where(AddressOf HasDuplicateItemCodeGroup).FirstOrDefault
            If Not IsNothing(Dup) Then
                Dim Row As DataRow = Dup.NameGroup.Select(AddressOf SelectItemCodeGroupRow).LastOrDefault
                MsgBox("Duplicate Item Code: '" & Dup.Name.ItemCode & "' in Line Number: " & Dt.Rows.IndexOf(Row) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess() : Exit Sub
            End If
            Dup = Dt.Rows.Cast(Of DataRow).Where(AddressOf IsBarcodeFilled).GroupBy(AddressOf BarcodeKey, AddressOf SelectBarcodeRow, AddressOf CreateBarcodeGroup).Where(AddressOf HasDuplicateBarcodes).FirstOrDefault
            If Not IsNothing(Dup) Then
                Dim Row As DataRow = Dup.NameGroup.Select(AddressOf SelectBarcodeGroupRow).LastOrDefault
                MsgBox("Duplicate Barcode: '" & Dup.Name.ItemCode & "' in Line Number: " & Dt.Rows.IndexOf(Row) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess() : Exit Sub
            End If
            Dim Blank As DataRow = Dt.Rows.Cast(Of DataRow).Where(AddressOf IsAssetNameBlank).Select(AddressOf SelectAssetRow).FirstOrDefault
            If Not IsNothing(Blank) Then
                MsgBox("The name cannot be blank. Please specify a name in line number: " & Dt.Rows.IndexOf(Blank) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess() : Exit Sub
            End If
            Dup = Dt.Rows.Cast(Of DataRow).Where(AddressOf IsAssetNameFilled).GroupBy(AddressOf AssetNameKey, AddressOf SelectAssetNameRow, AddressOf CreateAssetNameGroup).Where(AddressOf HasDuplicateAssetNames).FirstOrDefault
            If Not IsNothing(Dup) Then
                Dim Row As DataRow = Dup.NameGroup.Select(AddressOf SelectAssetNameGroupRow).LastOrDefault
                If MsgBox("The asset name: '" & Dup.Name.ItemCode & "' is already existed in line number: " & Dt.Rows.IndexOf(Row) + 2 & vbCrLf & "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                    EndProcess() : Exit Sub
                End If
            End If

            Dt.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf CopyItemRowToTable)
            Th_Count_Max = _dataSet.Tables(0).Rows.Count
            Th_Count_Current = 1
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressMax))
            _dataSet.Tables(0).AcceptChanges()
            For Each r As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressValue))
                Th_Count_Current += 1
                If IsNothing(Lookup.Tables(0).Rows.Find(r(0))) Then
                    r.SetAdded()
                ElseIf UpdateModeRadio.Checked Then
                    r.SetModified()
                End If
                Thread.Sleep(1)
            Next
            IsUpdateDatabase = True
            Dim Builder As New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressBar_Close))
            CloseForm("import")
        Catch ex As Exception
            Me.BeginInvoke(New UiCallback(AddressOf ShowItemImportError))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
#End Region

End Class
