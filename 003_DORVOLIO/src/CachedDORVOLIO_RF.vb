Option Strict Off
Option Explicit On

Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class CachedDORVOLIO_RF
    Inherits Component
    Implements ICachedReport
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
		Get
            ' Always True, and the setter is ignored, so caching can only be turned off by
            ' overriding this property in a subclass.
            Return True
		End Get
		Set
			'Do nothing
		End Set
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
		Get
			Return false
		End Get
		Set
			'Do nothing
		End Set
	End Property
	
	<Browsable(false),  _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
	Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
		Get
			' The setter is a no-op, so the library default timeout always applies unless a
			' subclass overrides this property.
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set
			'Do nothing
		End Set
	End Property
	
	Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
		' A new report instance is built on every call, so no report state is kept in this
		' component between requests.
		Dim rpt As DORVOLIO_RF = New DORVOLIO_RF()
		rpt.Site = Me.Site	' This allows CR to localize the report automatically
		Return rpt
	End Function
	
	Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
		Dim key As String = nothing
		' The key should be a string that uniquely identifies the
		' saved report data.  You can use the RequestContext
		' object (taken as an argument to this method) to obtain 
		' parameters and logon information to assist in this.
		' If the report cannot be cached, then return nothing
		' The server will process the request normally (i.e. run the query)
		Return key
	End Function
End Class
