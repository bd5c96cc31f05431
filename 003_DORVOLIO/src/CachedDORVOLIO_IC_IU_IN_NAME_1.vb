Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing

'''<summary>
''' This is a cached report class which can be used as a source 
''' object for the CrystalReportViewer.ReportSource property in the 
''' System.Web.UI.WebControls namespace, or can be used with the methods 
''' in the CrystalDecisions.Shared.CachedReportHelper class.
'''</summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_IC_IU_IN_NAME_1
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport


    ''' <summary>
    ''' Nothing is built here; each CreateReport call makes a fresh report instance.
    ''' </summary>
    Public Sub New()
    End Sub

    '''<summary>
    ''' Determine whether the other properties are used or ignored
    ''' If False, the other properties are ignored and the report will not be cached
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean _
     Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Always True; the setter discards its value, so assigning False does not turn caching
            ' off.
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    '''<summary>   
    ''' Determine whether the cache is shared among users
    '''</summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean _
     Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Always False, and assigning to it has no effect.
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    '''<summary>
    ''' Defines the lifetime of the cache.
    ''' After this time span, the cache is expired and the report will be executed again 
    '''</summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan _
     Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Returns the library default lifetime; the setter ignores assignments, so a different
            ' timeout needs a change here.
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As System.TimeSpan)
        End Set
    End Property

    '''<summary>
    ''' Creates the report document 
    ''' When refreshing, the old report clone is not disposed until the new clone is created
    ''' Therefore, if the load process requires the old clone, it can be accessed.
    '''</summary>
    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument _
     Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptClass As New DORVOLIO_IC_IU_IN_NAME_1
        ' Passes this component's site on, so the report sees the same container and services as
        ' the component that built it.
        rptClass.Site = Me.Site
        Return rptClass
    End Function

    '''<summary>
    ''' Determine the cache key. 
    ''' A string can be used and the ToString of the object will be used as key
    ''' Or, return nothing, and the key is based on the type of the current class.
    '''</summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As System.String _
     Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The request is never read, so every request falls back to the same type-based key.
        Dim cacheKey As String = Nothing
        Return cacheKey
    End Function

End Class
