' Wraps the DORVOLIO_IC_IA_IN_NAME_1 report in a component that exposes fixed caching settings
' through ICachedReport. CreateReport builds a fresh report and hands it this component's Site.
' Every setter discards its value, so callers always read the same caching values.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")>  _
Public Class CachedDORVOLIO_IC_IA_IN_NAME_1
    Inherits Component
    Implements ICachedReport
    ''' <summary>
    ''' Always reads True, and assignments are ignored.
    ''' </summary>
    Public Overridable Overloads Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
            ' do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Always reads False, whatever a caller assigns.
    ''' </summary>
    Public Overridable Overloads Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set
            ' do nothing
        End Set
    End Property
    
    Public Overridable Overloads Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
    
        Get
            ' The timeout comes from a shared constant rather than a per-report value, and the
            ' setter below cannot override it.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            ' do nothing
        End Set
    End Property
    
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As DORVOLIO_IC_IA_IN_NAME_1 = New DORVOLIO_IC_IA_IN_NAME_1()
        ' Copying Site gives the new report the same container and designer context as this
        ' component.
        rpt.Site = Me.Site
        Return rpt
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' The request is never read, so every call returns Nothing regardless of its contents.
        Dim key As String = Nothing
        
        Return key
    End Function
    
End Class
