' Provides the selection popup for picking report entries, Khmer labels for report headers, and
' the tax report exports to Excel. Pressing Enter in the popup grid has the same effect as a
' double-click. The selected row is copied into the text box pair that matches MyTextBox, and the
' "SHOW" popup then closes. When the popup closes, focus goes back to MyTextBox. Each export
' routine runs inside Try, so any failure ends the process and shows a critical message.
' EXP_RPT_M007D004 builds a workbook with two sheets, saves it to FilePath and then opens it.
Imports System.Data.OleDb
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits Form

    ''' <summary>
    ''' Enter is handled like a double-click, so a selection can be confirmed from the keyboard
    ''' alone.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Public Sub Temp_Form_Closing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        MyTextBox.Focus()
    End Sub
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim POP_SHOW As Form = TryCast(Controls("SHOW"), Form)
        Dim _DGV As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        Dim _ROW As DataGridViewRow
        If _DGV.SelectedRows.Count > 0 Then
            _ROW = _DGV.SelectedRows(0)
            ' The identity of MyTextBox decides which pair gets filled. Picking the From side also
            ' copies its trimmed values into To, so one pick sets both ends of the range. Picking
            ' the To side leaves From unchanged.
            If MyTextBox Is ToTextBox Then
                ToTextBox.Text = CStr(_ROW.Cells(0).Value)
                TemplateNameTextBox.Text = NullOK(_ROW.Cells(1).Value)
            Else
                FromTextBox.Text = CStr(_ROW.Cells(0).Value)
                FileNameTextBox.Text = NullOK(_ROW.Cells(1).Value)
                ToTextBox.Text = FromTextBox.Text.Trim : TemplateNameTextBox.Text = FileNameTextBox.Text.Trim
            End If
            POP_SHOW.Close()
        End If

    End Sub
    Public Sub C_NAME_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles C_NAME.SelectedIndexChanged
        ' Index 0 leaves P_ADD_NAME as it was. For example, index 2 sets it to "_2".
        If C_NAME.SelectedIndex > 0 Then P_ADD_NAME = "_" & C_NAME.SelectedIndex
    End Sub
    Public Property PRO_DATA_TABLE() As DataTable
        Get
            Return DATA_TABLE
        End Get
        Set(value As DataTable)
            DATA_TABLE = value
        End Set
    End Property
    Public Function Display_Year_KH(Y As Date) As String
        Dim _Year As String
        ' In "This Year" mode the label holds only the year. In any other mode it is prefixed with
        ' the Khmer month label.
        If RPT_PARAM(11).ToString = "This Year" Then _Year = "ឆ្នាំ " Else _Year = Display_Month_KH(Y) & "ឆ្នាំ "
        Dim YEAR_INT As String = Y.Year.ToString
        ' Each ASCII digit of the year is replaced by the Khmer numeral of the same value. For
        ' example, 2024 becomes four Khmer digits, and the Latin year is later added in
        ' parentheses.
        For IntYear As Integer = 0 To YEAR_INT.Length - 1
            Select Case YEAR_INT(IntYear).ToString
                Case "0" : _Year &= "០" : Case "1" : _Year &= "១" : Case "2" : _Year &= "២" : Case "3" : _Year &= "៣" : Case "4" : _Year &= "៤" : Case "5" : _Year &= "៥"
                Case "6" : _Year &= "៦" : Case "7" : _Year &= "៧" : Case "8" : _Year &= "៨" : Case "9" : _Year &= "៩"
            End Select
        Next
        ' Outside "This Year" mode, the text in parentheses also includes MonthName(Y.Month),
        ' which depends on the current culture.
        If RPT_PARAM(11).ToString = "This Year" Then Return _Year & " ( " & Y.Year.ToString & " )" _
        Else : Return _Year & " ( " & MonthName(Y.Month) & " " & Y.Year.ToString & " )"
    End Function
    Public Function Display_Month_KH(M As Date) As String
        Dim _Month As String = "ខែ "
        ' The month is shifted to the range 0 to 11, so case 0 is January and case 11 is December.
        Select Case M.Month - 1
            Case 0 : _Month &= "មករា " : Case 1 : _Month &= "កុម្ភៈ " : Case 2 : _Month &= "មិនា " : Case 3 : _Month &= "មេសា " : Case 4 : _Month &= "ឧសភា "
            Case 5 : _Month &= "មិថុនា " : Case 6 : _Month &= "កក្កដា " : Case 7 : _Month &= "សីហា " : Case 8 : _Month &= "កញ្ញា "
            Case 9 : _Month &= "តុលា " : Case 10 : _Month &= "វិច្ឆិកា " : Case 11 : _Month &= "ធ្នូ "
        End Select
        Return _Month
    End Function
    Public Sub EXP_RPT_M007D001()
        Try
            ' The procedure name, the "PR"/"SR" code and the 0/1 flag are the only differences
            ' from EXP_RPT_M007D002. Both routines share EXP_RPT_TAX_PR_SR.
            EXP_RPT_TAX_PR_SR("DORVOLIO_PRO_REP_RPT_M007D001_M1", "PR", 0)
        Catch ex As Exception
            EndProcess() : Loading_Message(MSG_TYPE.Critical, MSG_KEY.ExcPro, ex.Message)
        End Try
    End Sub
    Public Sub EXP_RPT_M007D002()
        Try
            EXP_RPT_TAX_PR_SR("DORVOLIO_PRO_REP_RPT_M007D002_M1", "SR", 1)
        Catch ex As Exception
            EndProcess() : Loading_Message(MSG_TYPE.Critical, MSG_KEY.ExcPro, ex.Message)
        End Try
    End Sub
    Public Sub EXP_RPT_M007D004()
        Try
            Dim fileInf As IO.FileInfo
            Dim Rpt_ExcelWorkbook As ExcelWorkbook
            Dim Rpt_ExcelWorkSheet1 As ExcelWorksheet
            Dim Rpt_ExcelWorkSheet2 As ExcelWorksheet

            ' EXP_RPT_TOS fills both sheets, using mode 1 and mode 2, before SaveAs is called.
            ' Using releases the package once the file has been written.
            Using Rpt_ExcelPackage As New ExcelPackage()
            Rpt_ExcelWorkbook = Rpt_ExcelPackage.Workbook
            Rpt_ExcelWorkSheet1 = Rpt_ExcelWorkbook.Worksheets.Add("Salary Resident")
            Rpt_ExcelWorkSheet2 = Rpt_ExcelWorkbook.Worksheets.Add("Non-Resident & FBT")
            EXP_RPT_TOS(Rpt_ExcelWorkSheet1, 1)
            EXP_RPT_TOS(Rpt_ExcelWorkSheet2, 2)
            '---Set Save And Path This Area---'
            fileInf = New IO.FileInfo(FilePath)
            Rpt_ExcelPackage.SaveAs(fileInf)
            End Using
            ' The form is closed and the file opened only after the package has been released, so
            ' the saved workbook opens in its default application.
            CloseForm("export")
            Process.Start(FilePath)
        Catch ex As Exception
            EndProcess() : Loading_Message(MSG_TYPE.Critical, MSG_KEY.ExcPro, ex.Message)
        End Try
    End Sub
End Class
