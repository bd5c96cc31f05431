' Exposes the DORVOLIO_AR_IN_GL_NAME_2_DISC report to the Crystal Reports caching layer through
' ICachedReport. The cache reads the three fixed policy properties and calls CreateReport when it
' needs a report instance. Every setter discards its value, so the policy changes only when a
' subclass overrides these Overridable members.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel


<Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AR_IN_GL_NAME_2_DISC
    Inherits Component
    Implements ICachedReport


    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' False means this report does not share database logon info. As with the other two policy
    ''' properties, an assignment leaves the getter's answer unchanged.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' A new report object is built on every call rather than reused. Copying this component's Site
    ''' puts the report in the same container context as the component that created it.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As DORVOLIO_AR_IN_GL_NAME_2_DISC = New DORVOLIO_AR_IN_GL_NAME_2_DISC()
        rpt.Site = Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        ' The default is to have no customized key. 
        ' You could customize this to share parameterized report preview tabs.
        Return key
    End Function
End Class
