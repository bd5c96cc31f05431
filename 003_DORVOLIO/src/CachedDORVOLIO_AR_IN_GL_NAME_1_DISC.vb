Imports System.ComponentModel
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' This class can be used to replace ReportClass object for ObjectDataSource object.
''' Or you can use it as a wrapper to the ReportClass, so that you can control when to load
''' the report.
'''
''' The advantage of using this class is the cached report session state is very small
''' which is the same as how much the viewer object is using. The report object could be
''' as large as 50k-100k depends on how complex is the report
''' </summary>
<Global.System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AR_IN_GL_NAME_1_DISC
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Gets or sets a value indicating whether the page should be cached
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            ' The setters here and below discard their value, so assignment cannot change these
            ' settings. Override the property instead.
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value indicating whether report source shares database logon information
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            ' Always False, so database logon information is not shared.
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the length of time (in minutes) to keep the page in the cache
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' Always the shared default from CachedReportConstants.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As System.TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Create an instance of certain report
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' Builds a new report on every call, so this component holds no report object between
        ' calls.
        Dim rpt As New DORVOLIO_AR_IN_GL_NAME_1_DISC
        ' Passes this component's Site to the report, so the report sees the same container as the
        ' component.
        rpt.Site = Site
        Return rpt
    End Function

    ''' <summary>
    ''' Get customized cache key
    ''' </summary>
    ''' <param name="request"></param>
    ''' <returns></returns>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Always returns Nothing. The request is never read, so no customized key varies by
        ' request.
        Dim key As String = Nothing
        Return key
    End Function

End Class
