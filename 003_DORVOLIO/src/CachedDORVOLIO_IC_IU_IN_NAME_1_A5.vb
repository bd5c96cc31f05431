''' <summary>
''' Supplies Crystal Reports, through ICachedReport, with caching settings and a factory for
''' DORVOLIO_IC_IU_IN_NAME_1_A5. It reports itself as cacheable, not sharing database logon info,
''' and using the library's default timeout. It builds a new report instance on each CreateReport
''' call.
''' </summary>
<Global.System.Drawing.ToolboxBitmap(GetType(Global.CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_IC_IU_IN_NAME_1_A5
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport


    ''' <summary>
    ''' Fixed at True; the empty setter discards any assigned value, so caching cannot be switched
    ''' off through this property.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Returns the library's DEFAULT_TIMEOUT constant; like the two properties above, assigned
    ''' values are dropped.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As Global.System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return Global.CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As Global.System.TimeSpan)

        End Set
    End Property

    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport

        Dim rptDoc As DORVOLIO_IC_IU_IN_NAME_1_A5

        rptDoc = New DORVOLIO_IC_IU_IN_NAME_1_A5()
        ' Hands this component's Site to the new report so both belong to the same container; Site
        ' is Nothing when the component was never sited.
        rptDoc.Site = Me.Site

        Return rptDoc

    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey

        Dim key As String

        ' Nothing is returned for every request, so no custom cache key is supplied.
        key = Nothing

        Return key

    End Function

End Class
