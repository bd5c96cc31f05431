' Exposes a Crystal Reports report as a cached report source. The Crystal Reports caching layer
' reads the three properties to decide how to cache, calls CreateReport to build a fresh report
' document, and calls GetCustomizedCacheKey for a key. Every setting is fixed in code, and the
' setters discard assigned values.
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AR_IN_IN_NAME_2_A5
    Inherits Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The empty setter means this always reads True, whatever is assigned.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements  CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Always False, so database logon info is not shared.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Uses the library's default timeout; assignments have no effect.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As DORVOLIO_AR_IN_IN_NAME_2_A5 = New DORVOLIO_AR_IN_IN_NAME_2_A5
        ' Passes this component's Site to the new report, placing it in the same container.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Stays Nothing, so no request-specific key is supplied for any request.
        Dim key As String = Nothing

        Return key
    End Function
End Class
