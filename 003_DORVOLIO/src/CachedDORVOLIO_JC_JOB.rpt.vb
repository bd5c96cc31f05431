' Supplies viewers with a DORVOLIO_JC_JOB report through Crystal's ICachedReport interface. The
' property getters return fixed answers: cacheable, no shared database logon, and the library's
' default timeout. Their setters discard any value. CreateReport builds a new report each time it
' is asked, and the cache key hook adds nothing of its own.
Imports System.ComponentModel

''' <summary>
''' Component wrapper that hands viewers a cacheable source for DORVOLIO_JC_JOB.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_JC_JOB
    Inherits Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    ''' <summary>
    ''' Always answers True; the empty setter drops assignments, so caching cannot be turned off
    ''' through this property.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Always False, and assignments are ignored.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Fixed to the library's default timeout constant; a value assigned here has no effect.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' Each call returns a separate instance, which is given this component's Site so it sits
        ' in the same container context.
        Dim rptDoc As DORVOLIO_JC_JOB = New DORVOLIO_JC_JOB
        rptDoc.Site = Me.Site
        Return rptDoc
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request is never read and Nothing is returned, so no custom key is supplied.
        Dim key As String = Nothing
        Return key
    End Function

End Class
