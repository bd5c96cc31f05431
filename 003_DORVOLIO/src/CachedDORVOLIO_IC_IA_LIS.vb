' Exposes the DORVOLIO_IC_IA_LIS report to Crystal Reports as an ICachedReport component. A report
' source can ask it whether to cache and for how long, and then have it build the report. Each
' property returns a fixed value, and CreateReport hands out a fresh report object that shares
' this component's Site.
Imports System.ComponentModel

<Global.System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_IC_IA_LIS
	Inherits Component
	Implements CrystalDecisions.ReportSource.ICachedReport

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' The empty Set blocks ignore values assigned by callers or the designer, so reading this
	''' property always gives True.
	''' </summary>
	Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			Return True
		End Get
		Set
		End Set
	End Property

	Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set
		End Set
	End Property

	Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property

	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rptDoc As DORVOLIO_IC_IA_LIS = New DORVOLIO_IC_IA_LIS()

		' Copying Site gives the new report the same container context as this component. Each
		' call returns a separate instance.
		rptDoc.Site = Me.Site

		Return rptDoc
	End Function

	Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		Dim key As String = Nothing

		Return key
	End Function

End Class
