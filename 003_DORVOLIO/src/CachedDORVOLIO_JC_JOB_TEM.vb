Option Strict On
Option Explicit On


Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_JC_JOB_TEM
     Inherits Component
    Implements ICachedReport


    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    <Browsable(False)> _
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
    Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    <Browsable(False)> _
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim oRpt As DORVOLIO_JC_JOB_TEM

        oRpt = New DORVOLIO_JC_JOB_TEM

        oRpt.Site = Site

Return oRpt

    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String

        key = Nothing

' The default cache key created by Crystal Reports will
' be used to cache the report if Nothing is returned from this method. 
' A string value returned is used as the key to cache the report.

        Return key
    End Function

End Class
