' Wraps one Crystal report embedded as a .rpt resource and exposes its sections and parameter
' fields as typed read-only properties. The ReportClass base uses the two resource-name properties
' to locate the report. Each accessor then reads an element of ReportDefinition.Sections or
' DataDefinition.ParameterFields at a hard-coded position. Those positions mirror the report
' file's layout, eight sections (0 to 7) and eighteen parameters (0 to 17), so any change to the
' .rpt's sections or parameters needs the matching index edits here.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

''' <summary>
''' No fields are declared; every value comes from the base class and the report it loads.
''' </summary>
Public Class M006D002_M2
	Inherits ReportClass

	Public Sub New()
    End Sub

    ''' <summary>
    ''' File name of the embedded report; assignments are ignored, so it always reads the same
    ''' string.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "M006D002_M2.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

	''' <summary>
	''' Reports True whatever is assigned.
	''' </summary>
	Public Overrides Property NewGenerator() As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing
		End Set
	End Property

    ''' <summary>
    ''' Namespace-qualified resource name; it must match the name under which the .rpt is embedded
    ''' in the assembly.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "DORVOLIO.M006D002_M2.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

	''' <summary>
	''' Browsable(False) hides each accessor from the property grid, and the Hidden setting keeps
	''' the designer from writing it into generated code; every property below carries both
	''' attributes.
	''' </summary>
	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Position 0 of the section list; the accessors rely on the order of sections in the
			' report, not on their names.
			Return Me.ReportDefinition.Sections(0)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(1)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' GroupHeaderSection1 is position 3 and Section3 is position 4, so a name's digit
			' gives no hint of its index.
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Position 7 is the highest section index read; if the report held fewer than eight
			' sections, this accessor would have no section to return.
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_LocationID() As CrystalDecisions.Shared.IParameterField
		Get
			' Parameters are read by position as well; inserting or reordering one in the report
			' moves every later accessor onto a different field.
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_PostStatus() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_D3() As CrystalDecisions.Shared.IParameterField
		Get
			' Order here is that of the report, not of the digits: D3 at 2 precedes D1 at 3 and D2
			' at 4, and D4 and D5 follow at 5 and 6.
			Return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D1() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(3)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_D2() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(4)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D4() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(5)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_D5() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(6)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
		Get
			' The P parameters begin at 7 in text order, so P1 is followed by P10 and P11 before
			' P2.
			Return Me.DataDefinition.ParameterFields(7)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(8)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
		Get
			' For instance, Parameter_P11 reads ParameterFields(9), two places before Parameter_P2
			' at 10.
			Return Me.DataDefinition.ParameterFields(9)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(10)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(11)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
		Get
			' From P2 onward each accessor steps up one position: P4 is 12 and P6 is 14.
			Return Me.DataDefinition.ParameterFields(12)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(13)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(14)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(15)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(16)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
		Get
			' Position 17 is the last parameter read, so the report needs at least eighteen
			' parameter fields for all accessors to succeed.
			Return Me.DataDefinition.ParameterFields(17)
		End Get
	End Property

End Class
'Namespace DORVOLIO
