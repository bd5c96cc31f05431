' Supplies a report cache with new DORVOLIO_AR_IN_ARS_1 report instances and fixed caching
' settings. The cache calls CreateReport to build a report and reads the properties; every setter
' ignores the assigned value.
Option Explicit On
Option Strict On
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
  Public Class CachedDORVOLIO_AR_IN_ARS_1
      Inherits System.ComponentModel.Component
      Implements CrystalDecisions.ReportSource.ICachedReport


      Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
          Dim rpt As New DORVOLIO_AR_IN_ARS_1
          ' Copies this component's site onto the new report, so both sit in the same container.
          rpt.Site = Me.Site
          Return rpt
      End Function

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Always cacheable; the setter discards assignments, so callers cannot turn caching
            ' off.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Logon info is never shared, whatever is assigned.
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Always the library's default timeout constant.
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
            ' do nothing
        End Set
    End Property

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request is never inspected; Nothing is always returned.
        Dim key As String = Nothing

        Return key
    End Function
End Class
