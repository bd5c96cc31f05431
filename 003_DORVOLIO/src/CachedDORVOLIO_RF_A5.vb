Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

''' <summary>
'''  A class that provides metadata for the CachedDORVOLIO_RF_A5 report class.
''' </summary>
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_RF_A5
    Inherits Component
    Implements ICachedReport

    ''' <summary>
    '''   Indicates if the report object can be pooled.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            ' The setter ignores its value, so pooling stays on whatever a caller assigns.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    '''   Indicates if the ReportDocuments from the pool should share the same Database 
    '''   connection informations (Logon Info).   
    ''' <remarks> If it is set to true then whenever the logon info in the pooled 
    ''' report is changed it affects all the other instances. If the data in the tables
    ''' in the report is going to be different for every client,it is recommended that this
    ''' property be set to false <b><i>and</i></b> overload SetDBLogonForReport is used </remarks>
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            ' Fixed at False because the setter discards assignments, so each pooled instance
            ' keeps its own logon info.
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    '''   Returns the ReportDocument which can be put into the ReportSource Location.
    ''' <remarks> When CachedDORVOLIO_RF_A5 is not shared then this function will return an instance of
    ''' the strongly typed report class.
    ''' <para> When CachedDORVOLIO_RF_A5 is shared, a pool of report objects will be created. This function 
    ''' will return any available object in that pool, when its called. If there are no
    ''' available report objects then new instances will be returned, when this function is called.</para>
    ''' <para> If any customization is required for the report and this customization is permanent then 
    ''' this function should be overridden in the CachedDORVOLIO_RF_A5 class</para>
    ''' </remarks>
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Each call builds a new report instance, and this method keeps no reference to it.
        rpt = New DORVOLIO.DORVOLIO_RF_A5()
        ' Gives the new report the same site as this component, so both sit in the same container.
        rpt.Site = Me.Site

        Return rpt
    End Function

    ''' <summary>
    '''   Returns the CacheTimeOut.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' Always the library default, because the setter discards assignments.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
            ' do nothing
        End Set
    End Property

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String
        ' Every request gets the same Nothing key, so the key never varies with the request
        ' context.
        key = Nothing

        Return key
    End Function
End Class
