' Wraps the typed DORVOLIO_OP_GL_A5 report as a designer component that Crystal's cached report
' sources can use. They read the fixed cache settings below and call CreateReport whenever they
' need a fresh report instance.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")>  _
Public Class CachedDORVOLIO_OP_GL_A5
    Inherits Component
    Implements ICachedReport
    

    ''' <summary>
    ''' The getter always returns True and the setter discards whatever is assigned, so this report
    ''' is always offered for caching.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean  Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
        End Set
    End Property

    <Browsable(False)> _
    Public Overridable Property ShareDBLogonInfo() As Boolean  Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set
        End Set
    End Property
    
    <Browsable(False)> _
    Public Overridable Property CacheTimeOut() As TimeSpan  Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property
    
    ''' <summary>
    ''' Each call builds a new report object and hands it this component's Site.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument  Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        
        Dim rpt As DORVOLIO_OP_GL_A5 = New DORVOLIO_OP_GL_A5()
        rpt.Site = Me.Site
        Return rpt
        
    End Function
    
    ''' <summary>
    ''' Always returns Nothing; the request argument is never read.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String  Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        
        Dim key As String = Nothing
        
        Return key
        
    End Function
    
End Class
