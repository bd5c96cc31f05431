' Describes one Crystal report stored as an embedded .rpt resource and gives typed access to its
' sections and parameter fields by position. The resource-name properties point the ReportClass
' base at the report file. Every accessor below reads ReportDefinition or DataDefinition from that
' loaded report by a fixed index. The indexes therefore encode the layout of the .rpt, with eight
' sections at 0 to 7 and eighteen parameter fields at 0 to 17, and they must change together with
' the report file.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

''' <summary>
''' Holds no state of its own; all data comes from the base ReportClass and the report it loads.
''' </summary>
Public Class M006D002_M1
	Inherits ReportClass

	Public Sub New()
    End Sub

    ''' <summary>
    ''' Short file name of the report; the setter discards assignments, so the name cannot be
    ''' redirected at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "M006D002_M1.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

	''' <summary>
	''' Always True; a value written to it is dropped.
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
    ''' Resource name qualified with the DORVOLIO prefix; it has to stay in step with the name the
    ''' .rpt is embedded under in the assembly.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "DORVOLIO.M006D002_M1.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

	''' <summary>
	''' Browsable(False) keeps the section out of the property grid and Hidden stops the designer
	''' from serialising it, so these accessors are reached only from code; the same pair marks
	''' every accessor below.
	''' </summary>
	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Sections are fetched by position, not by name: index 0 is the first section in the
			' report's order.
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
			' The number in a name is not its index: GroupHeaderSection1 is position 3, while
			' Section3 sits at 4 because the group header is counted between Section2 and it.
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
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_LocationID() As CrystalDecisions.Shared.IParameterField
		Get
			' Parameter fields are likewise read by position in DataDefinition.ParameterFields;
			' reordering or adding a parameter in the .rpt shifts every later accessor onto the
			' wrong field.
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
			' Indexes follow the report's parameter order, not the digits in the names: D3 is
			' position 2, ahead of D1 at 3 and D2 at 4.
			Return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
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

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_D4() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(5)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_D5() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(6)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
		Get
			' The P parameters start at position 7 and are ordered as text, so P10 and P11 come
			' right after P1.
			Return Me.DataDefinition.ParameterFields(7)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
		Get
			' Worked example: Parameter_P10 returns ParameterFields(8), and Parameter_P2 does not
			' appear until ParameterFields(10).
			Return Me.DataDefinition.ParameterFields(8)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(9)
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
		Get
			' P2 at 10 resumes the single-digit run, which then climbs one step per accessor up to
			' P9 at 17.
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

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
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

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	<Browsable(False)> _
	Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(16)
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
		Get
			' Position 17 is the last parameter used, so the report must define at least eighteen
			' parameter fields for every accessor to work.
			Return Me.DataDefinition.ParameterFields(17)
		End Get
	End Property

End Class
'Namespace DORVOLIO
