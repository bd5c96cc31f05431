''' <summary>
''' Wraps the typed report M006D005_M2 for the Crystal Reports cache by implementing ICachedReport,
''' so the cache can read its settings and call CreateReport to get a fresh instance. Assignments to
''' IsCacheable, ShareDBLogonInfo and CacheTimeOut are discarded, so they always read True, False
''' and the library's DEFAULT_TIMEOUT. Each created report inherits this component's Site.
''' GetCustomizedCacheKey never reads its request and returns Nothing, so no customized key is
''' supplied.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedM006D005_M2
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport 

    Public Sub New()
        MyBase.New()
    End Sub

#Region "ICachedReport Members"

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As System.TimeSpan)
            ' do nothing
        End Set
    End Property

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As New M006D005_M2

        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function

#End Region
End Class
