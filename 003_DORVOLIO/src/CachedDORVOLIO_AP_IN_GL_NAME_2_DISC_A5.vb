Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AP_IN_GL_NAME_2_DISC_A5
    Inherits Component
    Implements ICachedReport


#Region " Constructors "

    Public Sub New()

    End Sub


#End Region

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        'The key will by default be handled by the Caching Service.  However 
        'you can use this Function to customize the way the Caching Service
        'generates keys.  Use care when creating a customized cache key 
        'because not all Report Constants are used by the ReportDocument.
        'Example: RecordSelectionFormula is not used by subreports. Subreports
        'are critical to the reportobject.
        Dim key As String = Nothing
        'If you want all the default handling just set key=Nothing or don't
        'implement this function.  If you want to customize the key then 
        'build a string that is unique.  If you don't want to cache this report
        'then set the IsCacheable property to False.
        Return key
    End Function

    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As DORVOLIO_AP_IN_GL_NAME_2_DISC_A5 = New DORVOLIO_AP_IN_GL_NAME_2_DISC_A5()
        ' The new report takes this component's Site, so it sees the same container services, and
        ' each call builds a fresh instance for the caching service to hold.
        rpt.Site = Me.Site
        Return rpt
    End Function


    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            ' Always True and the setter ignores its value, so assigning False never stops this
            ' report from being cached.
            Return True
        End Get
        Set(ByVal Value As Boolean)
            'Do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            ' Always False, and assigning to this property has no effect.
            Return False
        End Get
        Set(ByVal Value As Boolean)
            'Do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' Fixed to the library's default timeout, and the setter discards any value.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
            'Do nothing
        End Set
    End Property

End Class
