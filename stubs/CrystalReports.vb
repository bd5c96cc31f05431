' Stand-in for SAP Crystal Reports for Visual Studio, the report engine's libraries
' (CrystalDecisions.CrystalReports.Engine, CrystalDecisions.Shared, CrystalDecisions.ReportSource).
' No registry serves them. It carries what the typed report classes and their cache components
' (003_DORVOLIO) and the viewer window (013_Reports CrystalView) use. A report file here is plain
' text: its title on the first line, then its query (SQL with @name parameters, e.g. a CALL of the
' report's procedure). The report's rows are what that query returns for the parameter values set,
' one table per result set, which the viewer (CrystalReportViewer.vb) shows.

Namespace CrystalDecisions.CrystalReports.Engine

    ''' <summary>A report: the file it was loaded from, its query and the parameter values set.</summary>
    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As New DataDefinition
        Public ReadOnly Property FileName As String = ""
        ''' <summary>The report's title, the first line of its file.</summary>
        Public ReadOnly Property Title As String = ""
        ''' <summary>
        ''' The database the query reads. The real engine keeps the connection in the report file;
        ''' the stand-in's files hold none, so the program gives it (stand-in only).
        ''' </summary>
        Public Property ConnectionString As String = ""
        Private Query As String = ""
        Private ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Opens the report file; a missing file fails as the viewer's callers expect.</summary>
        Public Overridable Sub Load(ByVal fileName As String)
            Dim Lines As String() = IO.File.ReadAllLines(fileName)
            _FileName = fileName
            _Title = If(Lines.Length > 0, Lines(0).Trim, "")
            Query = String.Join(vbLf, Lines.Skip(1))
            Values.Clear()
        End Sub

        ''' <summary>The value of the query's parameter @name.</summary>
        Public Sub SetParameterValue(ByVal name As String, ByVal value As Object)
            Values(name) = value
        End Sub

        ''' <summary>Runs the query with the values set: one table per result set.</summary>
        Friend Function GetData() As DataSet
            Dim Data As New DataSet
            Using Con As New MySql.Data.MySqlClient.MySqlConnection(ConnectionString),
                  Cmd As New MySql.Data.MySqlClient.MySqlCommand(Query, Con)
                For Each V As KeyValuePair(Of String, Object) In Values
                    Cmd.Parameters.AddWithValue("@" & V.Key, If(V.Value, DBNull.Value))
                Next
                Call New MySql.Data.MySqlClient.MySqlDataAdapter(Cmd).Fill(Data)
            End Using
            Return Data
        End Function

        Public Overridable Sub Close()
            Values.Clear()
            Query = ""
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
