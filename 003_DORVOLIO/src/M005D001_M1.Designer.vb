Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Public Class M005D001_M1
	Inherits ReportClass

	Public Sub New()
	End Sub


	Public Overrides Property ResourceName() As String
		Get
			' Return the relative file name of the report, for example "CrystalReport1.rpt"
			Return "M005D001_M1.rpt"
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
			' Return the fully qualified name under which the report resource is stored inside the executing 
			' assembly, for example YourNameSpace.CrystalReport1.rpt
			' In most cases this is now simply "ReportNamespace." + filename + ".rpt", but should be examined
			' as it does not support reports that are linked in.
			Return "DORVOLIO.M005D001_M1.rpt"
		End Get
		Set(value As String)
			' do nothing
		End Set
	End Property
#Region "Report Sections"
	''' <summary>
	''' Gets the BLANK_HEADER report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property BLANK_HEADER() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(0)
		End Get
	End Property
	''' <summary>
	''' Gets the COM_HEADER report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property COM_HEADER() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(1)
		End Get
	End Property
	''' <summary>
	''' Gets the REP_NAME report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property
	''' <summary>
	''' Gets the ReportHeaderSection1 report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property
	''' <summary>
	''' Gets the PageHeaderSection2 report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property
	''' <summary>
	''' Gets the Section2 report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property
	''' <summary>
	''' Gets the Section3 report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property
	''' <summary>
	''' Gets the Section4 report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property
	''' <summary>
	''' Gets the Section5 report section.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(8)
		End Get
	End Property
#End Region

#Region "Parameter Fields"
	''' <summary>
	''' Gets the P1 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property
	''' <summary>
	''' Gets the P2 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property
	''' <summary>
	''' Gets the P3 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property
	''' <summary>
	''' Gets the P4 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(3)
		End Get
	End Property
	''' <summary>
	''' Gets the P5 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(4)
		End Get
	End Property
	''' <summary>
	''' Gets the P6 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(5)
		End Get
	End Property
	''' <summary>
	''' Gets the P7 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(6)
		End Get
	End Property
	''' <summary>
	''' Gets the D3 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D3() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(7)
		End Get
	End Property
	''' <summary>
	''' Gets the D1 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D1() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(8)
		End Get
	End Property
	''' <summary>
	''' Gets the D2 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D2() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(9)
		End Get
	End Property
	''' <summary>
	''' Gets the D4 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D4() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(10)
		End Get
	End Property
	''' <summary>
	''' Gets the D5 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D5() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(11)
		End Get
	End Property
	''' <summary>
	''' Gets the P8 parameter field.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(12)
		End Get
	End Property
#End Region

End Class
