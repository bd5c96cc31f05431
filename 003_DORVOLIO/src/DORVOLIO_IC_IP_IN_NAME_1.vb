' Ties a Crystal report layout, embedded as a resource, to a typed class so callers can reach its
' sections and parameter fields by name instead of by position. The resource properties tell the
' ReportClass base where to load the .rpt from, and their setters drop assigned values. Each
' section and parameter accessor is a read-only index into the loaded report. A name is only
' correct while the order of sections and parameters in the .rpt stays unchanged.
' CachedDORVOLIO_IC_IP_IN_NAME_1.CreateReport creates this class for callers that cache reports.
Imports System.ComponentModel

Public Class DORVOLIO_IC_IP_IN_NAME_1
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' ResourceName returns the bare file name. Because the setter is empty, it stays fixed to this
    ''' .rpt whatever a designer or caller assigns.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "DORVOLIO_IC_IP_IN_NAME_1.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' NewGenerator reports True to the ReportClass base. The empty setter means no caller can turn
    ''' it off.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The "DORVOLIO." prefix must stay in step with the namespace the .rpt is embedded under. Renaming
    ''' the namespace or the file without updating this string breaks the lookup of the report
    ''' resource.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' As with the other resource properties, assignments are discarded. The only way to
            ' point this class at a different embedded report is to edit this literal.
            Return "DORVOLIO.DORVOLIO_IC_IP_IN_NAME_1.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Both attributes are repeated on every accessor below. Browsable(False) keeps the property
    ''' out of the property grid, and DesignerSerializationVisibility.Hidden stops the designer from
    ''' writing its value into generated code. These getters only read the loaded report, so there
    ''' is nothing to serialize.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' Sections are fetched by zero-based position, not by name, so index 0 is the first
			' section stored in the .rpt. Adding, removing or reordering sections in the report
			' file shifts what every accessor from here to Section5 returns, with no compile
			' error.
			Return Me.ReportDefinition.Sections(0)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' H_LOGO_1 and H_LOGO_2 sit at adjacent positions 1 and 2. Swapping them in the layout
			' swaps what these two properties return.
			Return Me.ReportDefinition.Sections(1)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(2)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(3)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(4)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(5)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' ReportHeaderSection1 is at position 6, after the six H_ sections at positions 0
			' through 5.
			Return Me.ReportDefinition.Sections(6)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' REP_NAME is at 7. H_TYPE_2 and H_SPACE_2 follow at 8 and 9, before
			' PageHeaderSection2 at 10.
			Return Me.ReportDefinition.Sections(7)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(8)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(9)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(10)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' Section2 and Section3 take positions 11 and 12. The digits in these names do not
			' match their positions, so rely on the index, not the name.
			Return Me.ReportDefinition.Sections(11)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(12)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' DetailSection2 is at 13, between Section3 and Section4.
			Return Me.ReportDefinition.Sections(13)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(14)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' The signature pairs run from 15 to 24, with the numbering going down as the index
			' goes up. SIGN_n is at 15 + 2 × (5 − n), and EMP_n is at the next index. For n = 3
			' that gives 15 + 4 = 19 for SIGN_3 and 20 for EMP_3. For n = 1 it gives 23 and 24.
			Return Me.ReportDefinition.Sections(15)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' EMP_5 is at 16, one past SIGN_5, following the SIGN-then-EMP order used for every
			' pair.
			Return Me.ReportDefinition.Sections(16)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(17)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(18)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(19)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(20)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(21)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(22)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			Return Me.ReportDefinition.Sections(23)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' EMP_1 at 24 closes the last pair. Adding a sixth pair to the layout would push
			' Section5 out of position 25.
			Return Me.ReportDefinition.Sections(24)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section

		Get
			' Section5 at 25 is the highest section index read here. It relies on the report
			' holding at least 26 sections.
			Return Me.ReportDefinition.Sections(25)
		End Get

	End Property

    ''' <summary>
    ''' The parameter accessors carry the same designer-hiding attributes and index into
    ''' DataDefinition.ParameterFields instead of the sections.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField

		Get
			' Parameter_Pk reads ParameterFields(k − 1), so P1 maps to index 0. The mapping
			' follows the order of parameters in the report, not their names.
			Return Me.DataDefinition.ParameterFields(0)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField

		Get
			' Parameter_P2 reads index 1, the same off-by-one rule as P1.
			Return Me.DataDefinition.ParameterFields(1)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(2)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(3)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(4)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(5)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(6)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(7)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(8)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField

		Get
			' The rule still holds past single digits: P10 reads index 9, not 10.
			Return Me.DataDefinition.ParameterFields(9)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(10)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(11)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(12)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(13)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(14)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField

		Get
			Return Me.DataDefinition.ParameterFields(15)
		End Get

	End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField

		Get
			' P17 reads index 16, the last one used. This assumes the report defines at least 17
			' parameter fields in the expected order.
			Return Me.DataDefinition.ParameterFields(16)
		End Get

	End Property


End Class
