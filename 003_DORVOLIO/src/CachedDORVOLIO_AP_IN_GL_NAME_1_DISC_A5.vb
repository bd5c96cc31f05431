' Exposes a Crystal Reports report as a cacheable component, supplying fixed caching settings and
' building a fresh report document on request. Every property setter discards its value, so the
' caching behaviour can only change by overriding these members.
Imports System.ComponentModel

<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AP_IN_GL_NAME_1_DISC_A5
    Inherits Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Always reports the report as cacheable, whatever a caller assigns.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Database logon details are never shared between cached instances.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Uses the library's default cache lifetime instead of a per-report value.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            ' Do nothing
        End Set
    End Property

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As New DORVOLIO_AP_IN_GL_NAME_1_DISC_A5
        ' Passing on this component's Site gives the new report the same hosting context.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String
        ' Returns Nothing for every request, so no customized cache key is supplied.
        key = Nothing
        Return key
    End Function

End Class
