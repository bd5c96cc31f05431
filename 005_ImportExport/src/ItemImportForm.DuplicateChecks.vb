Imports CustomClass.CustomModule

Partial Public Class SYS_IE_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a form command on the UI thread. "CLOSE_IMP" reports the finished import or export
    ''' (Type names it) and closes the dialog with OK, so the caller reloads.
    ''' </summary>
    Friend Sub MT_Invoke(ByVal Command As String, ByVal Type As String, ByVal Args As Object())
        Select Case Command
            Case "CLOSE_IMP"
                Dim request As New CloseRequest With {.OperationName = Type, .Dialog = Me}
                request.ShowCompletion()
        End Select
    End Sub

    ''' <summary>
    ''' A sheet row asks for a generated item ID when its Item ID holds the "***NEW***" marker.
    ''' </summary>
    Private Shared Function IsNewItemRow(ByVal r As DataRow) As Boolean
        Return UCase(NullOK(r("Item ID")).Trim) = "***NEW***"
    End Function

    Private Shared Function HasItemCode(ByVal r As DataRow) As Boolean
        Return NullOK(r("Item Code")).Trim <> ""
    End Function

    ' Keys are upper-cased, so values that differ only in letter case count as duplicates.
    Private Shared Function ItemCodeKey(ByVal r As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(NullOK(r("Item Code"))))
    End Function

    Private Shared Function CreateItemCodeGroup(ByVal key As GroupKey(Of Object), ByVal rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    Private Shared Function HasDuplicateItemCode1(ByVal group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        Return group.NameGroup.Count() > 1
    End Function

    Private Shared Function HasBarcode(ByVal r As DataRow) As Boolean
        Return NullOK(r("Barcode")).Trim <> ""
    End Function

    Private Shared Function BarcodeKey(ByVal r As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(NullOK(r("Barcode"))))
    End Function

    Private Shared Function CreateBarcodeGroup(ByVal key As GroupKey(Of Object), ByVal rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    Private Shared Function HasDuplicateBarcode(ByVal group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        Return group.NameGroup.Count() > 1
    End Function

    Private Shared Function ItemNameEmpty(ByVal r As DataRow) As Boolean
        Return NullOK(r("Item Name")).Trim = ""
    End Function

    Private Shared Function HasItemName(ByVal r As DataRow) As Boolean
        Return NullOK(r("Item Name")).Trim <> ""
    End Function

    Private Shared Function ItemNameKey(ByVal r As DataRow) As GroupKey(Of Object)
        Return New GroupKey(Of Object)(UCase(NullOK(r("Item Name"))))
    End Function

    Private Shared Function CreateItemNameGroup(ByVal key As GroupKey(Of Object), ByVal rows As IEnumerable(Of DataRow)) As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))
        Return New RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))(key, rows)
    End Function

    Private Shared Function HasDuplicateItemName(ByVal group As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))) As Boolean
        Return group.NameGroup.Count() > 1
    End Function

    ''' <summary>
    ''' Saves the counter of an item prefix that AssignItemId advanced during this import.
    ''' </summary>
    Private Sub UpdateModifiedRow(ByVal r As DataRow)
        If r.RowState = DataRowState.Modified Then
            UpdateTable("dorvolio_sys_prefix", {"var_id", "=", r("var_id")}, {"int_lastid", r("int_lastid")})
        End If
    End Sub

    ' The highest level, assembly line and price line of an item. Object results make Max
    ' return Nothing (read as 0) for an item that has no line yet.
    Private Shared Function GetLineNumber1(ByVal row As DataRow) As Object
        Return CInt(ToDouble(row(2), 0))
    End Function

    Private Shared Function GetLineNumber2(ByVal row As DataRow) As Object
        Return CInt(ToDouble(row(4), 0))
    End Function

    Friend Shared Function GetLineNumber3(ByVal row As DataRow) As Object
        Return CInt(ToDouble(row(4), 0))
    End Function

    ''' <summary>
    ''' Clears the progress display between the sheets of one import.
    ''' </summary>
    Private Sub ClearProgressDisplay()
        ImportProgressBar.Value = 0
        lblLoading.Text = ""
        PercentLabel.Text = ""
    End Sub

    Private Sub ClearProgressDisplay2()
        ClearProgressDisplay()
    End Sub

    Private Sub ClearProgressDisplay3()
        ClearProgressDisplay()
    End Sub

    Private Sub ClearProgressDisplay4()
        ClearProgressDisplay()
    End Sub

    Private Sub ShowImportError()
        ClearProgressDisplay()
        lblLoading.Text = "Operation not completed. There are some errors in excel file."
    End Sub
End Class
