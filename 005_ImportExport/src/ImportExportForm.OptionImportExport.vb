Imports CustomClass
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports System.IO

Partial Public Class SYS_IE
    Inherits Form

#Region "IMPORT"
    Public Sub IMP_MT_OPT()
        Try
            Dim SourceDataSet As DataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_1", "P1", FormName.ToString)
            SourceDataSet.Tables(0).PrimaryKey = New DataColumn() {SourceDataSet.Tables(0).Columns(0)}
            SourceDataSet.Tables(1).PrimaryKey = New DataColumn() {SourceDataSet.Tables(1).Columns(0)}
            SourceDataSet.Tables(2).PrimaryKey = New DataColumn() {SourceDataSet.Tables(2).Columns(0), SourceDataSet.Tables(2).Columns(1)}
            _dataSet.Tables(0).Rows.Clear()
            _dataSet.Tables(1).Rows.Clear()
            Dim ItemsTable As DataTable = ExcelToDatatable(FilePath, "SHEET1")
            Dim ExistingTable As DataTable = ExcelToDatatable(FilePath, "SHEET2")
            Dim ROW As DataRow = Nothing
            Dim Excluded() As String = New String() {"TEXT", "NUMBER", "DATE TIME", "DATE", "TIME", "LIST", "PARENT LIST"}
            Dim ExcludedFields() As String = New String() {"TRUE", "FALSE"}
            Dim ItemRowLookup = (From fds In ItemsTable.Rows.Cast(Of DataRow).AsEnumerable
                                 Where (IsDBNull(fds.Item(0)))
                                 Group By Name = New With {.ItemCode = fds.Item(1)}
                                 Into GG = Group
                                 Where (GG.Count > 1)).FirstOrDefault
            If Not IsNothing(ItemRowLookup) Then
                ROW = (From efs As DataRow In ItemsTable.Rows Where (IsDBNull(efs.Item(0)) AndAlso efs.Item(1) = ItemRowLookup.Name.ItemCode) Select efs).LastOrDefault
                MsgBox("The optional field id: '" & ItemRowLookup.Name.ItemCode & "' is already existed in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2 & vbNewLine & "Do you want to continue?", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ItemRowLookup = (From fds In ItemsTable.Rows.Cast(Of DataRow).AsEnumerable
                             Where (IsDBNull(fds.Item(0)))
                             Group By Name = New With {.ItemCode = fds.Item(9)}
                             Into GG = Group
                             Where (GG.Count > 1)).FirstOrDefault
            If Not IsNothing(ItemRowLookup) Then
                ROW = (From efs As DataRow In ItemsTable.Rows Where (TEXT_FORM(efs.Item(9)) = ItemRowLookup.Name.ItemCode) Select efs).LastOrDefault
                MsgBox("The optional field Name: '" & ItemRowLookup.Name.ItemCode & "' is already existed in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2 & vbNewLine & "Do you want to continue?", MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso Not Excluded.Contains(TEXT_FORM(efs.Item(3))))).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid type in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso ToNumber(efs.Item(3)) = 6)).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid Parent type in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso Not ExcludedFields.Contains(TEXT_FORM(efs.Item(6))))).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid boolean value in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso Not ExcludedFields.Contains(TEXT_FORM(efs.Item(7))))).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid boolean value in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso Not ExcludedFields.Contains(TEXT_FORM(efs.Item(8))))).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid boolean value in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso Not ExcludedFields.Contains(TEXT_FORM(efs.Item(9))))).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid boolean value in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso Not ExcludedFields.Contains(TEXT_FORM(efs.Item(10))))).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid boolean value in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ItemsTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso Not ExcludedFields.Contains(TEXT_FORM(efs.Item(11))))).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid boolean value in line number: " & ItemsTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If

            ItemsTable.Rows.Cast(Of DataRow).ToList.ForEach(Sub(s2)
                                                                If (IsDBNull(s2.Item(0))) Then
                                                                End If
                                                            End Sub)


            ROW = (From efs As DataRow In ExistingTable.Rows
                   Where (Not IsDBNull(efs.Item(0)) AndAlso efs.Item(0) < 0)).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid field id: " & NullOK(ROW.Item(0)) & " in line :" & ExistingTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ExistingTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso efs.Item(1) < 1)).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid Line No: " & ExistingTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ExistingTable.Rows Where (IsDBNull(efs.Item(0)) AndAlso ToNumber(efs.Item(2)) = 0)).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("Invalid Line Value in line: " & ExistingTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ExistingTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso ExistingTable.Rows.Cast(Of DataRow).Where(Function(x) IsDBNull(x.Item(0)) AndAlso x.Item(1) = efs.Item(1) AndAlso x.Item(2) = efs.Item(2)).Count > 1)).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("The Duplicate Line No: " & ExistingTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ROW = (From efs As DataRow In ExistingTable.Rows
                   Where (IsDBNull(efs.Item(0)) AndAlso ExistingTable.Rows.Cast(Of DataRow).Where(Function(x) IsDBNull(x.Item(0)) AndAlso x.Item(2) = efs.Item(2)).Count > 1)).FirstOrDefault
            If Not IsNothing(ROW) Then
                MsgBox("The Duplicate Value: " & ExistingTable.Rows.IndexOf(ROW) + 2, MsgBoxStyle.Exclamation, AppMsg)
                EndProcess()
                Exit Sub
            End If
            ExistingTable.Rows.Cast(Of DataRow).ToList.ForEach(Sub(s2)
                                                                   If (Not IsDBNull(s2.Item(0))) Then
                                                                       If (_dataSet.Tables(1).Rows.Find(CInt(s2.Item(0)) * 1000 + CInt(s2.Item(1)))) Is Nothing Then
                                                                       End If
                                                                   End If
                                                               End Sub)
            Th_Count_Max = _dataSet.Tables(0).Rows.Count
            Th_Count_Current = 1
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressMax))
            _dataSet.Tables(0).AcceptChanges()
            For Each s1 As DataRow In _dataSet.Tables(0).Rows
                Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressValue))
                Th_Count_Current += 1
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(SourceDataSet.Tables(0).Rows.Find(s1.Item(0))) Then
                        s1.SetModified()
                    Else
                        s1.SetAdded()
                    End If
                Else
                    If (IsNothing(SourceDataSet.Tables(0).Rows.Find(s1.Item(0)))) Then
                        s1.SetAdded()
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next
            Th_Count_Max = _dataSet.Tables(1).Rows.Count
            Th_Count_Current = 1
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressMax))
            _dataSet.Tables(1).AcceptChanges()
            For Each s1 As DataRow In _dataSet.Tables(1).Rows
                Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressValue))
                Th_Count_Current += 1
                If UpdateModeRadio.Checked Then
                    If Not IsNothing(SourceDataSet.Tables(2).Rows.Find(New Object() {s1.Item(0), s1.Item(1)})) Then
                        s1.SetModified()
                    Else
                        s1.SetAdded()
                    End If
                Else
                    If (IsNothing(SourceDataSet.Tables(2).Rows.Find(New Object() {s1.Item(0), s1.Item(1)}))) Then
                        s1.SetAdded()
                    End If
                End If
                Threading.Thread.Sleep(1)
            Next
            IsUpdateDatabase = True
            Dim MB_1 As New MySqlCommandBuilder(_dataAdapters(0))
            _dataAdapters(0).Update(_dataSet.Tables(0))
            MB_1 = New MySqlCommandBuilder(_dataAdapters(1))
            _dataAdapters(1).Update(_dataSet.Tables(1))
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressBar_Close))
            CloseForm("import")
        Catch ex As Exception
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_ProgressBar_Close))
            EndProcess()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub
#End Region
#Region "EXPORT"
    Public Sub Export()
        Dim ofd As New SaveFileDialog
        ofd.Title = "Export File"
        Select Case FormName
            Case Else
                ofd.DefaultExt = "*.xlsx"
                ofd.Filter = "Excel File(*.xlsx)|*.xlsx;"
        End Select
        ofd.RestoreDirectory = True
        ofd.OverwritePrompt = False
        Try
            Dim DR As DialogResult = ofd.ShowDialog()
            If DR = Windows.Forms.DialogResult.OK Then
                FilePath = ofd.FileName
                If System.IO.File.Exists(FilePath) Then
                    If MsgBox("File name has already been exist." & vbNewLine & "Do you want to replace from the existing file?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, AppMsg) = vbYes Then
                        Dim stream As New IO.FileStream(FilePath, IO.FileMode.Open)
                        stream.Close()
                        System.IO.File.Delete(FilePath)
                    Else
                        Exit Sub
                    End If
                End If
                btnOK.Enabled = False
                IsProcess = True
                RangeFrom = FromTextBox.Text.Trim
                RangeTo = ToTextBox.Text.Trim
                Select Case FormName
                    Case FORM_NAME.POS_CARD
                        Worker = New Threading.Thread(AddressOf EXP_POS_CARD)
                    Case Else
                        Worker = New Threading.Thread(AddressOf EXP_GENERAL)
                End Select
                Worker.IsBackground = True
                Worker.Start()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.CUSTOM, ex.Message)
        End Try
    End Sub
    Public Sub EXP_POS_CARD()
        Try
            Dim ExportDataSet As DataSet = Nothing
            If IsNothing(DATA_TABLE) Then
                ExportDataSet = GetProcedure("DORVOLIO_PRO_IMP_EXP_2", "P1", FormName.ToString & P_ADD_NAME, "P2", RangeFrom, "P3", RangeTo)
            Else
                ExportDataSet = New DataSet
                ExportDataSet.Tables.Add(DATA_TABLE)
            End If
            Using excelpackge As New ExcelPackage
            Dim xs As ExcelWorkbook = excelpackge.Workbook
            Dim Security As New DORVOLIOSecurity
            ExportDataSet.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(DR)
                                                                             Dim stro As String = ""
                                                                             Dim vals As String() = DR.Item(12).ToString.Split(vbNewLine)
                                                                             Dim str As String = vals(0)
                                                                             Dim ARR() As String = str.Split(";")
                                                                             For x As Integer = 0 To CInt(ARR.Count - 1)
                                                                                 stro &= Chr((Security.GetRecord(Mid(ARR(x), 1, ARR(x).Length - 1))))
                                                                             Next
                                                                             DR.Item(Pos_Position.Password) = stro
                                                                         End Sub)
            For ExportTableIndex As Integer = 0 To ExportDataSet.Tables.Count - 1
                Dim xw As ExcelWorksheet = xs.Worksheets.Add("SHEET" & ExportTableIndex + 1)
                xw.View.FreezePanes(2, 1)
                ExportDataSet.Tables(ExportTableIndex).Columns.Cast(Of DataColumn).ToList.ForEach(Sub(s)
                                                                                                     xw.Cells.Style.Font.Name = "Arial"
                                                                                                     xw.Cells.Style.Font.Size = 9
                                                                                                     xw.Cells(1, s.Ordinal + 1).Value = s.ColumnName
                                                                                                     xw.Cells(1, s.Ordinal + 1).Style.Fill.PatternType = Style.ExcelFillStyle.DarkTrellis
                                                                                                     xw.Cells(1, s.Ordinal + 1).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                                                                                                     xw.Cells(1, s.Ordinal + 1).Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                                                                                                 End Sub)
                Th_Count_Max = ExportDataSet.Tables(ExportTableIndex).Rows.Count
                Th_Count_Current = 1
                Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressMax))
                For Each DR As DataRow In ExportDataSet.Tables(ExportTableIndex).Rows
                    Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressValue))
                    Th_Count_Current += 1
                    ExportDataSet.Tables(ExportTableIndex).Columns.Cast(Of DataColumn).ToList.ForEach(Sub(s)
                                                                                                         xw.Cells(ExportDataSet.Tables(ExportTableIndex).Rows.IndexOf(DR) + 2, s.Ordinal + 1).Value = DR.Item(s.Ordinal)
                                                                                                         xw.Cells(ExportDataSet.Tables(ExportTableIndex).Rows.IndexOf(DR) + 2, s.Ordinal + 1).Style.Font.Name = "Arial"
                                                                                                         xw.Cells(ExportDataSet.Tables(ExportTableIndex).Rows.IndexOf(DR) + 2, s.Ordinal + 1).Style.Font.Size = 9
                                                                                                         xw.Cells(ExportDataSet.Tables(ExportTableIndex).Rows.IndexOf(DR) + 2, s.Ordinal + 1).Style.Border.BorderAround(Style.ExcelBorderStyle.Thin)
                                                                                                     End Sub)
                    Threading.Thread.Sleep(1)
                Next
                xw.Cells.AutoFitColumns()
            Next
            Dim FI As New FileInfo(FilePath)
            excelpackge.SaveAs(FI)
            End Using
            Me.BeginInvoke(New ProgressCallback(AddressOf Th_Count_ProgressBar_Close))
            CloseForm("export")
        Catch ex As Exception
            EndProcess()
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.CUSTOM, ex.Message)
        End Try
    End Sub
#End Region
End Class
