Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel

<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedM004D001_M1
	Inherits Component
	Implements ICachedReport

	Public Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set(value As Boolean)
			' Do nothing since values are coming from generated code.
		End Set
	End Property

	Public Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set(value As Boolean)
			' Do nothing since values are coming from generated code.
		End Set
	End Property

	Public Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set(value As TimeSpan)
			' Do nothing since values are coming from generated code.
		End Set
	End Property

	Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rptDoc As M004D001_M1 = New M004D001_M1()
		rptDoc.Site = Me.Site
		Return rptDoc
	End Function


	Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		Dim key As String = Nothing
		Return key
	End Function

End Class
