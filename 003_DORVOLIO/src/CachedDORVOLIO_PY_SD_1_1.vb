' Exposes the DORVOLIO_PY_SD_1_1 report through Crystal Reports' ICachedReport interface. It
' declares the report cacheable, with the default timeout and with logon details not shared, and
' it builds a new report whenever CreateReport is called.
Imports System.ComponentModel
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Design


<ToolboxBitmap(GetType(ExportOptions),"report.bmp")> _
Public Class CachedDORVOLIO_PY_SD_1_1 
    Inherits Component 
    Implements ICachedReport

    Public Sub New() 
        MyBase.New
    End Sub

    ''' <summary>
    ''' The setters of these three properties discard the value, so the getters always give fixed
    ''' answers whatever a caller assigns.
    ''' </summary>
    <Browsable(False)> _
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
        End Set
    End Property

    <Browsable(False)> _
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
        End Set
    End Property

    <Browsable(False)> _
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' Each call returns a new instance, and the report takes this component's Site.
        Dim rpt As DORVOLIO_PY_SD_1_1 = New DORVOLIO_PY_SD_1_1
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Nothing is returned for every request, because the request context is never read.
        Dim key As String = Nothing
        
        Return key
    End Function


End Class
