Option Strict On
Option Explicit On

Public Class DORVOLIO_CB_CAR_A5
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    #Region "Auto-generated code for the Report Designer. Do not modify using the code editor."

    Public Overrides Property ResourceName() As String
        Get
            Return "DORVOLIO_CB_CAR_A5.rpt"
        End Get
        Set   'Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "DORVOLIO.DORVOLIO_CB_CAR_A5.rpt"
        End Get
        Set   'Do nothing
        End Set
    End Property

    #End Region

    #Region "Custom Report Designer designtime properties"

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property BLANK_HEADER as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(0)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property H_LOGO_1 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(1)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property H_LOGO_2 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(2)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property H_LETTER_HEAD as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(3)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property H_SPACE_1 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(4)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property ReportHeaderSection1 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(5)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property H_SPACE_2 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(6)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property REP_NAME as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(7)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property H_SPACE_3 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(8)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property PageHeaderSection2 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(9)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section2 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(10)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section3 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(11)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property DetailSection1 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(12)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section4 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(13)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property ReportFooterSection11 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(14)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property SIGN_5 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(15)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property EMP_5 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(16)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property SIGN_4 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(17)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property EMP_4 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(18)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property SIGN_3 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(19)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property EMP_3 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(20)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property SIGN_2 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(21)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property EMP_2 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(22)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property SIGN_1 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(23)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property EMP_1 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(24)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section5 as CrystalDecisions.CrystalReports.Engine.Section
		Get
			return Me.ReportDefinition.Sections(25)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P1 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P2 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P3 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P4 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(3)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P5 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(4)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P6 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(5)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P7 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(6)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P8 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(7)
		End Get
	End Property

	<Global.System.ComponentModel.Browsable(false), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_P9 as CrystalDecisions.Shared.IParameterField
		Get
			return Me.DataDefinition.ParameterFields(8)
		End Get
	End Property


    #End Region

End Class
