Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_IC_ICUOM_IN_NAME_1
    Inherits Component
    Implements ICachedReport

#Region " Constructors "

    Public Sub New()
    End Sub

#End Region

#Region " ICachedReport Methods "

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Returns Nothing for every request, so no request data feeds a custom cache key.
        Dim key As String = Nothing
        Return key
    End Function

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' Builds a new report instance on every call, with the sections and seventeen parameters
        ' of the designer class.
        Dim rpt As ReportDocument = New DORVOLIO_IC_ICUOM_IN_NAME_1()
        ' The following line of code is required to associate this loaded report with the ReportSource. 
        ' DO NOT CALL SetDataSource or set the report's Database.Tables(i).Location property here.  
        ' Doing so will cause the export to fail. 
        rpt.Site = Site
        Return rpt
    End Function

    <Browsable(False)> _
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            'Do nothing, IsCacheable must always be true for a CachedReportSource object
        End Set
    End Property

    <Browsable(False)> _
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            ' Fixed at False; the setter is ignored, so logon sharing cannot be turned on.
            Return False
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property

    <Browsable(False)> _
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' Timeout is fixed at the library default; assigning CacheTimeOut has no effect.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            'Do nothing
        End Set
    End Property


#End Region

End Class
