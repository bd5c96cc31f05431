Imports CrystalDecisions.ReportSource
Imports System.ComponentModel

''' <summary>
''' The toolbox icon is read as a resource from the CrystalDecisions.Shared assembly that holds
''' ExportOptions, so this project needs no bitmap of its own.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_PY_SD_TFR_1
    Inherits Component
    Implements ICachedReport
    Public Sub New()
            MyBase.New()
        End Sub

#Region " ICachedReport Methods "
        'The CreateReport method creates the report and returns the ReportDocument containing the report.
        ' If the report was customized based on request context,you must return the relevant document.
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
            ' Every call builds a new report object. Any reuse of it is left to the ReportSource
            ' that calls this method.
            Dim document As DORVOLIO_PY_SD_TFR_1 = New DORVOLIO_PY_SD_TFR_1
        ' Passes on this component's site so the report shares the same container and design-time
        ' services.
        document.Site = Me.Site
            Return document
        End Function
        'Return the custom key required for caching.For default cachig
        'return a null
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
            ' The request is never read, so every request gets the same default cache entry.
            Dim key As String = Nothing
            Return key
        End Function

        'When this property is true, a dependency is created between
        'the on-disk copy of the report and the in-memory copy.
        'If the on-disk version is used by another process and
        'changed, then the in-memory copy is discarded and the report is automatically
        'refreshed the next time it is accessed by a ReportSource object.
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
            Get
                ' Always true. The setter below discards what is assigned, so caching cannot be
                ' turned off from outside.
                Return True
            End Get
            Set(ByVal Value As Boolean)
            ' do nothing
            End Set
        End Property
        'When this property is true and IsCacheable is
        'true,if reports are accesed by the same process,they will
        'share the same cached instance of the report.
        'Otherwise,new copies of the report will be created for each
        'caller.When IsCachable is set to false,this is ignored since we have a new report for each
        'caller.
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
            Get
                Return False
            End Get
            Set(ByVal Value As Boolean)
            ' do nothing
            End Set
        End Property
        'When the InMemoryRecordLimit is exceeded the report is temporarily saved
        'to disk.CacheTimeOut property is used to set the length of time after last
        'use before the server deletes the copy of the saved report.
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
            Get
                Return CachedReportConstants.DEFAULT_TIMEOUT
            End Get
            Set(ByVal Value As System.TimeSpan)
            ' do nothing
            End Set
        End Property

#End Region
    End Class
