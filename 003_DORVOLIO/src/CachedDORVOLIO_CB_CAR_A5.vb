' Wraps the DORVOLIO_CB_CAR_A5 report in a designer component that implements ICachedReport,
' reporting it as cacheable with the default timeout, unshared logon info and no custom cache key,
' and handing out new report instances through CreateReport.
Option Strict On
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

<System.Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_CB_CAR_A5
    Inherits Component
    Implements ICachedReport

    Public Sub New()
    End Sub

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            ' Fixed value, because the setter below discards any assignment, so the report stays
            ' cacheable.
            Return True
        End Get
        Set   'Do nothing
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set   'Do nothing
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' Assignments are discarded, so the timeout always comes from the shared constant.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set   'Do nothing
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New DORVOLIO_CB_CAR_A5
        ' Gives the new report the same site as this component.
        rpt.Site = Site

        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Returning Nothing supplies no customized key for any request.
        Dim key As String = Nothing

        Return key
    End Function

End Class
