' Stand-in for SAP Crystal Reports for Visual Studio, the report engine's libraries
' (CrystalDecisions.CrystalReports.Engine, CrystalDecisions.Shared, CrystalDecisions.ReportSource).
' No registry serves them. It carries what the typed report classes and their cache components
' (003_DORVOLIO) and the viewer window (013_Reports CrystalView) use. It reads no .rpt layout:
' a report is the file it was loaded from and the rows handed to it by SetDataSource, which the
' viewer (CrystalReportViewer.vb) shows.

Namespace CrystalDecisions.CrystalReports.Engine

    ''' <summary>A report: the file it was loaded from and the rows it shows.</summary>
    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As New DataDefinition
        Public ReadOnly Property FileName As String = ""
        Friend ReadOnly Property Data As DataSet

        ''' <summary>Opens the report file; a missing file fails as the viewer's callers expect.</summary>
        Public Overridable Sub Load(ByVal fileName As String)
            If Not IO.File.Exists(fileName) Then Throw New IO.FileNotFoundException("Report file not found.", fileName)
            _FileName = fileName
        End Sub

        ''' <summary>The rows the report shows: a DataSet, or a DataTable taken as a set of one.</summary>
        Public Sub SetDataSource(ByVal source As Object)
            If TypeOf source Is DataSet Then
                _Data = DirectCast(source, DataSet)
            ElseIf TypeOf source Is DataTable Then
                Dim table As DataTable = DirectCast(source, DataTable)
                _Data = New DataSet
                _Data.Tables.Add(If(table.DataSet Is Nothing, table, table.Copy()))
            Else
                Throw New ArgumentException("A report's data source is a DataSet or a DataTable.", NameOf(source))
            End If
        End Sub

        Public Overridable Sub Close()
            _Data = Nothing
            _FileName = ""
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Base of the typed report classes, which name their embedded layout.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String
    End Class

    ''' <summary>The layout's sections. The stand-in reads no layout, so it knows none.</summary>
    Public Class ReportDefinition
        Public ReadOnly Property Sections As New Sections
    End Class

    Public Class Sections
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of Section)
        Public Sub New()
            MyBase.New(New List(Of Section))
        End Sub
    End Class

    Public Class Section
    End Class

    ''' <summary>The layout's parameter fields. The stand-in reads no layout, so it knows none.</summary>
    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New ParameterFieldDefinitions
    End Class

    Public Class ParameterFieldDefinitions
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of ParameterFieldDefinition)
        Public Sub New()
            MyBase.New(New List(Of ParameterFieldDefinition))
        End Sub
    End Class

    Public Class ParameterFieldDefinition
        Implements CrystalDecisions.Shared.IParameterField
    End Class

End Namespace

Namespace CrystalDecisions.Shared

    Public Interface IParameterField
    End Interface

    ''' <summary>Named by the cache components' toolbox attribute only.</summary>
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class

End Namespace

Namespace CrystalDecisions.ReportSource

    ''' <summary>A component that makes a new report on request (the typed Cached... classes).</summary>
    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public NotInheritable Class CachedReportConstants
        ''' <summary>The time a cache component hands back as its timeout; the stand-in caches nothing.</summary>
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
        Private Sub New()
        End Sub
    End Class

End Namespace
