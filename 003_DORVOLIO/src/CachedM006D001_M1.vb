' Exposes a report through the cached-report interface of the Crystal Reports library. Its caching
' settings are fixed values, and CreateReport builds a new report object on each call.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System.ComponentModel

<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedM006D001_M1
	Inherits Component
	Implements ICachedReport
	Public Sub New()
	End Sub

	''' <summary>
	''' Each setter here discards its value, so reads stay True, False and the default timeout
	''' whatever a caller assigns.
	''' </summary>
	Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			'do nothing
		End Set
	End Property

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
		Dim rpt As M006D001_M1 = New M006D001_M1
        ' Gives the new report this component's site, so both belong to one container.
        rpt.Site = Me.Site
		Return rpt
	End Function


	Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
		Dim key As String = Nothing
		Return key
	End Function
End Class
