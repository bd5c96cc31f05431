' Supplies cached Crystal Reports sources with new DORVOLIO_CB_CAR documents under fixed settings:
' cacheable, no shared database logon, the default timeout and no custom cache key.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_CB_CAR
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a new DORVOLIO_CB_CAR on every call.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rptDoc As DORVOLIO_CB_CAR = New DORVOLIO_CB_CAR()
        ' Giving the report this component's Site lets it use the same container services.
        rptDoc.Site = Me.Site
        Return rptDoc
    End Function

    ''' <summary>
    ''' The setter discards its value, so assignments never change cacheability.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Assignments are ignored; the getter always returns False.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' The timeout always comes from CachedReportConstants.DEFAULT_TIMEOUT; set values are dropped.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)

        End Set
    End Property

    ''' <summary>
    ''' Always returns Nothing, whatever the request, so no request-specific key is supplied.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function

End Class
