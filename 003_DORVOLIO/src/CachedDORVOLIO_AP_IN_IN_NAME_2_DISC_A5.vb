''' <summary>
''' Gives Crystal Reports a cacheable source for this report, returning fixed cache settings and
''' building a fresh report document, sited like this component, whenever CreateReport is called.
''' </summary>
<Global.System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AP_IN_IN_NAME_2_DISC_A5
	Inherits Global.System.ComponentModel.Component
	Implements CrystalDecisions.ReportSource.ICachedReport
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
			' The setter discards assigned values, so this always reports true.
			Return true
		End Get
		Set
		End Set
	End Property
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			' Always false, so database logon details are not shared; assignments are ignored.
			Return false
		End Get
		Set
		End Set
	End Property
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Public Overridable Property CacheTimeOut() As Global.System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			' Uses the library's default timeout constant; assignments are ignored.
			Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
		End Set
	End Property
	
	Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		Dim rptDoc As DORVOLIO_AP_IN_IN_NAME_2_DISC_A5 = New DORVOLIO_AP_IN_IN_NAME_2_DISC_A5
		' Copying Site gives the new document the same container as this component.
		rptDoc.Site = Me.Site
		Return rptDoc
	End Function
	
	Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		' No customized key is produced, whatever the request holds.
		Dim key As String = Nothing
		Return key
	End Function
End Class
