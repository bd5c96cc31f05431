' Stand-in for the Honeywell label printers' library (Honeywell_Printer.Honeywell), which
' 011_MT's barcode window calls for its 4 x 2.5 cm and 4 x 2 cm label formats. No registry serves
' it. Each row of the table is one label (the caller gives one row per copy; its copies column
' keeps the item's full count, so it is checked, not multiplied). A job is written as text, one
' block per label, to the printer's spool file (LabelSpool.vb).

Namespace Honeywell_Printer

    Public Class Honeywell

        Public Sub Print40x25(ByVal printerName As String, ByVal dt As DataTable, ByVal indexBarcode As Integer, ByVal indexItemName As Integer,
                              ByVal indexPrice As Integer, ByVal indexCopies As Integer)
            Print(printerName, "40x25", dt, {indexBarcode, indexItemName, indexPrice, indexCopies},
                  Function(r) {Barcode(r(indexBarcode)), Text(r(indexItemName)), Price(r(indexPrice))})
        End Sub

        Public Sub Print40x25_F1(ByVal printerName As String, ByVal dt As DataTable, ByVal indexBarcode As Integer, ByVal indexContactName As Integer,
                                 ByVal indexPhone As Integer, ByVal indexCopies As Integer)
            Print(printerName, "40x25", dt, {indexBarcode, indexContactName, indexPhone, indexCopies},
                  Function(r) {Barcode(r(indexBarcode)), Text(r(indexContactName)), Text(r(indexPhone))})
        End Sub

        Public Sub Print40x20_F1(ByVal printerName As String, ByVal companyName As String, ByVal dt As DataTable, ByVal indexBarcode As Integer,
                                 ByVal indexItemName As Integer, ByVal indexPrice As Integer, ByVal indexCopies As Integer)
            Print(printerName, "40x20", dt, {indexBarcode, indexItemName, indexPrice, indexCopies},
                  Function(r) {Text(companyName), Barcode(r(indexBarcode)), Text(r(indexItemName)), Price(r(indexPrice))})
        End Sub

        Public Sub Print40x25_F2(ByVal printerName As String, ByVal dt As DataTable, ByVal companyName As String, ByVal indexBarcode As Integer,
                                 ByVal indexItemCode As Integer, ByVal indexItemName As Integer, ByVal indexPrice As Integer, ByVal indexCopies As Integer)
            Print(printerName, "40x25", dt, {indexBarcode, indexItemCode, indexItemName, indexPrice, indexCopies},
                  Function(r) {Text(companyName), Barcode(r(indexBarcode)), Text(r(indexItemCode)), Text(r(indexItemName)), Price(r(indexPrice))})
        End Sub

        ''' <summary>Writes one LABEL block per row, its lines made by lines, to the printer's file.</summary>
        Private Sub Print(ByVal printerName As String, ByVal size As String, ByVal dt As DataTable, ByVal indexes As Integer(),
                          ByVal lines As Func(Of DataRow, String()))
            For Each index As Integer In indexes
                If index < 0 OrElse index >= dt.Columns.Count Then Throw New ArgumentOutOfRangeException(NameOf(indexes), index, "No such column in the label table.")
            Next
            If dt.Rows.Count = 0 Then Return
            Dim job As New Text.StringBuilder
            For Each row As DataRow In dt.Rows
                job.Append("LABEL ").Append(size).Append(" mm").Append(vbCrLf)
                For Each line As String In lines(row)
                    job.Append(line).Append(vbCrLf)
                Next
                job.Append("END").Append(vbCrLf)
            Next
            WriteJob(printerName, job.ToString())
        End Sub

        Private Shared Function Barcode(ByVal value As Object) As String
            Return "BARCODE 128 " & Quoted(value)
        End Function

        Private Shared Function Text(ByVal value As Object) As String
            Return "TEXT " & Quoted(value)
        End Function

        ''' <summary>A number is printed as "$ 1,234.50"; a price already in text is printed as it is.</summary>
        Private Shared Function Price(ByVal value As Object) As String
            Return Text(If(TypeOf value Is Double OrElse TypeOf value Is Decimal, "$ " & Format(value, "#,##0.00"), value))
        End Function

        Private Shared Function Quoted(ByVal value As Object) As String
            Return """" & Convert.ToString(value).Replace("""", """""") & """"
        End Function
    End Class

End Namespace
