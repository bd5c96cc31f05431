' Makes the DORVOLIO_OP_IN report available as a cacheable report source. CreateReport builds a
' new report instance and passes it this component's Site. The three properties always return
' fixed values: cacheable, no shared database logon, and the library's default timeout. Their
' setters ignore whatever is assigned.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

<Global.System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_OP_IN
    Inherits Component
    Implements CrystalDecisions.ReportSource.ICachedReport

#Region " Constructors "

    Public Sub New()

    End Sub

#End Region

#Region " ICachedReport Methods "

    ''' <summary>
    ''' The getter always returns True and the setter stores nothing, so setting this to False has
    ''' no effect.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)

        End Set
    End Property

    ''' <summary>
    ''' Each call builds a separate report object. Copying Site gives the new report the same
    ''' container services this component is sited in.
    ''' </summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As DORVOLIO_OP_IN = New DORVOLIO_OP_IN()
        rpt.Site = Site
        Return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing for every request and never reads the request argument, so cached copies are
    ''' not keyed by anything request-specific.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String _
                              Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function

#End Region

End Class
