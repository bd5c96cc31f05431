' Supplies a caching wrapper for the DORVOLIO_AR_IN_1_2 report through ICachedReport. Its fixed
' property values tell the caller that the report may be cached, does not share database logon
' information and uses the default timeout. CreateReport builds each new report instance. The
' setters discard whatever is assigned, so none of these answers can be changed.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions),"report.bmp")> _
Public Class CachedDORVOLIO_AR_IN_1_2
    Inherits Component
    Implements ICachedReport
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Each call returns a fresh report object, and copying Site places it in the same container as
    ''' this component, if it has one.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As DORVOLIO_AR_IN_1_2 = New DORVOLIO_AR_IN_1_2
        rpt.Site = Me.Site
        Return rpt
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Nothing is returned for every request, so no request-specific key is ever supplied.
        Dim key As String = Nothing
        Return key
    End Function
End Class
