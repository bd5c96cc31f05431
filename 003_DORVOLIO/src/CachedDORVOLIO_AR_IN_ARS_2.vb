' Supplies a Crystal Reports cached-report component that the report source uses to make new
' DORVOLIO_AR_IN_ARS_2 report instances. Its properties return fixed values and ignore any
' assignments. CreateReport builds the report and hands on this component's site.
Imports System.ComponentModel

<Global.System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AR_IN_ARS_2
    Inherits Component
    Implements CrystalDecisions.ReportSource.ICachedReport


    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Always returns true, and the empty setter discards any assigned value.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' Fixed at False, and assignments are discarded.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' Always yields the library's default timeout constant, and the setter does nothing.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property


    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As DORVOLIO_AR_IN_ARS_2 = New DORVOLIO_AR_IN_ARS_2()
        ' Copies this component's Site so the new report is sited in the same container.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Stays Nothing for every request, so no custom cache key is supplied.
        Dim key As String = Nothing

        Return key
    End Function

End Class
