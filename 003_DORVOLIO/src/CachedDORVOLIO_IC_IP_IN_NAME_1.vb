' Exposes the DORVOLIO_IC_IP_IN_NAME_1 report through the Crystal Reports ICachedReport interface,
' so a report source can build the report only when it needs it. CreateReport makes a new report
' and passes it this component's Site. The three cache properties return fixed values, and their
' setters discard anything assigned.
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel


''' <summary>
''' Lets report viewers create DORVOLIO_IC_IP_IN_NAME_1 on demand and tells them the result may be
''' cached.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_IC_IP_IN_NAME_1
    Inherits Component
    Implements ICachedReport


    Public Sub New()
    End Sub

    ''' <summary>
    ''' The setter ignores assignments, so this getter returns True every time.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' This is always False, whatever a caller assigns.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' The timeout comes from CachedReportConstants.DEFAULT_TIMEOUT, and assignments have
            ' no effect.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As DORVOLIO_IC_IP_IN_NAME_1 = New DORVOLIO_IC_IP_IN_NAME_1()
        ' The new report gets the same container site as this component.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String
        ' Returning Nothing gives no custom cache key for any request.
        key = Nothing
        Return key
    End Function
End Class
