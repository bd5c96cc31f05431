' Stand-in for Microsoft Excel's COM automation object ("EXCEL.APPLICATION"), which 005_ImportExport
' drives late-bound to fill the tax-return templates. There is no COM here: CreateObject finds this
' class by its ProgId among the program folder's assemblies. It does the members the caller uses
' (Workbooks.Open, Worksheets(name), Range(address).Value, SaveAs, Close, Quit) over EPPlus.

Imports OfficeOpenXml

Namespace ExcelStandIn

    <Runtime.InteropServices.ProgId("EXCEL.APPLICATION")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>Closes every workbook still open.</summary>
        Public Sub Quit()
            For Each book As Workbook In Workbooks.OpenBooks.ToList()
                book.Close()
            Next
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly OpenBooks As New List(Of Workbook)

        ''' <summary>Opens a workbook or template (.xlsx, .xltx); the file itself is not changed.</summary>
        Public Function Open(ByVal fileName As String) As Workbook
            If Not IO.File.Exists(fileName) Then Throw New IO.FileNotFoundException("Workbook not found.", fileName)
            Dim book As New Workbook(Me, New ExcelPackage(New IO.FileInfo(fileName)))
            OpenBooks.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Books As Workbooks
        Private ReadOnly Package As ExcelPackage

        Friend Sub New(ByVal books As Workbooks, ByVal package As ExcelPackage)
            Me.Books = books
            Me.Package = package
        End Sub

        ''' <summary>The sheet of that name (or 1-based position).</summary>
        Public ReadOnly Property Worksheets(ByVal index As Object) As Worksheet
            Get
                Dim sheet As ExcelWorksheet = If(TypeOf index Is String, Package.Workbook.Worksheets(CStr(index)), Package.Workbook.Worksheets(CInt(index)))
                If sheet Is Nothing Then Throw New ArgumentException("No worksheet " & CStr(index) & ".", NameOf(index))
                Return New Worksheet(sheet)
            End Get
        End Property

        ''' <summary>Writes the workbook as .xlsx to a path or FileInfo.</summary>
        Public Sub SaveAs(ByVal fileName As Object)
            Dim target As IO.FileInfo = If(TryCast(fileName, IO.FileInfo), New IO.FileInfo(CStr(fileName)))
            Package.SaveAs(target)
        End Sub

        Public Sub Close()
            Package.Dispose()
            Books.OpenBooks.Remove(Me)
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly Sheet As ExcelWorksheet

        Friend Sub New(ByVal sheet As ExcelWorksheet)
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Range(ByVal address As String) As Range
            Get
                Return New Range(Sheet.Cells(address))
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly Cells As ExcelRange

        Friend Sub New(ByVal cells As ExcelRange)
            Me.Cells = cells
        End Sub

        ''' <summary>The cell's value; a DBNull written empties it.</summary>
        Public Property Value As Object
            Get
                Return Cells.Value
            End Get
            Set(ByVal value As Object)
                Cells.Value = If(TypeOf value Is DBNull, Nothing, value)
            End Set
        End Property
    End Class

End Namespace
