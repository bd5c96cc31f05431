' Lets a caching layer of the Crystal Reports library get report instances through the
' cached-report interface. The caching settings are fixed in code, and CreateReport builds a fresh
' report object.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System.ComponentModel

<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedM006D002_M1
	Inherits Component
	Implements ICachedReport
	Public Sub New()
	End Sub


	Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			'do nothing
		End Set
	End Property

	''' <summary>
	''' Fixed at False; an assigned value is discarded, as with the other two properties.
	''' </summary>
	Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set(ByVal value As Boolean)
			'do nothing
		End Set
	End Property


	Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
		Get
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set(ByVal value As TimeSpan)
			'do nothing
		End Set
	End Property


    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As M006D002_M1 = New M006D002_M1
        ' Copies this component's site onto the report before returning it.
        rpt.Site = Me.Site
        Return rpt
    End Function


    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Nothing is returned for every request, so no custom cache key is built.
        Dim key As String = Nothing
        Return key
    End Function
End Class
