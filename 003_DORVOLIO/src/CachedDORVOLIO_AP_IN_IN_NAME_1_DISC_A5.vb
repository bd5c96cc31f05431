' Supplies a report source for one Crystal report type: CreateReport builds a fresh report on each
' call. The caching properties are fixed values whose setters discard what is assigned.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.ComponentModel


<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AP_IN_IN_NAME_1_DISC_A5
Inherits Component
Implements ICachedReport
    Public Sub New()
    End Sub

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request is never inspected, so every call returns Nothing.
        Dim key As String = Nothing

        Return key
    End Function

    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim Report As New DORVOLIO_AP_IN_IN_NAME_1_DISC_A5

        ' Each new report receives this component's Site, placing it in the same container context
        ' as the component.
        Report.Site = Site

        Return Report
    End Function

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Caching is always reported as enabled, and assigning False has no effect.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Always False, and assigning True has no effect.
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Always the library's default timeout; assigned values are dropped.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property
End Class
