' Builds cache-ready instances of the DORVOLIO_AR_IN_GL_NAME_2 report for the Crystal Reports
' caching layer. Each property getter returns a fixed value and each setter discards what is
' assigned, so only a subclass overriding a member can change caching behavior.
Imports System.ComponentModel
Imports CrystalDecisions.ReportSource

<System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AR_IN_GL_NAME_2
    Inherits Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' The timeout is the library's default constant rather than a per-report value.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As DORVOLIO_AR_IN_GL_NAME_2 = New DORVOLIO_AR_IN_GL_NAME_2
        ' Copies this component's Site onto the new report, which is Nothing when the component is
        ' not sited.
        rpt.Site = Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Returning Nothing supplies no request-specific cache key, so requests are not separated
        ' by a custom key.
        Dim key As String = Nothing
        Return key
    End Function
End Class
