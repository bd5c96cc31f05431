Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Typed wrapper over the embedded M004D001_D1.rpt. Its .rpt is not in the repository, so no section or
''' parameter accessors are generated; the viewer loads the report file by path instead.
''' </summary>
Public Class M004D001_D1
	Inherits ReportClass

	Public Sub New()
	End Sub

	Public Overrides Property ResourceName() As String
		Get
			Return "M004D001_D1.rpt"
		End Get
		Set(value As String)
			' do nothing
		End Set
	End Property

	Public Overrides Property NewGenerator() As Boolean
		Get
			Return True
		End Get
		Set(value As Boolean)
			' Do nothing
		End Set
	End Property

	Public Overrides Property FullResourceName() As String
		Get
			Return "DORVOLIO.M004D001_D1.rpt"
		End Get
		Set(value As String)
			' do nothing
		End Set
	End Property
End Class
