Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml.Serialization


''' <summary>
''' Typed wrapper over the embedded DORVOLIO_AP_IN_GL_NAME_1_DISC.rpt. Every section and parameter
''' property below reads its object by position, not by name. If sections or parameters are added,
''' removed or reordered in the .rpt, these indices must be renumbered. Otherwise a property
''' silently returns a different section, or throws once the index is past the end.
''' </summary>
Public Class DORVOLIO_AP_IN_GL_NAME_1_DISC
    Inherits ReportClass

    ''' <summary>
    ''' The setter discards any value, so the resource name stays fixed to the embedded file. It
    ''' must keep the same file name as FullResourceName without the namespace prefix.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' Must match the .rpt file name exactly, extension included.
            Return "DORVOLIO_AP_IN_GL_NAME_1_DISC.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always reports True, and the setter discards assignments.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Setter discards assignments. The getter is the namespace "DORVOLIO" plus ResourceName, so
    ''' renaming the namespace or the .rpt file means changing both strings together.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' "DORVOLIO." + "DORVOLIO_AP_IN_GL_NAME_1_DISC.rpt". The prefix must match the namespace
            ' the resource is embedded under.
            Return "DORVOLIO.DORVOLIO_AP_IN_GL_NAME_1_DISC.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 7 sits between ReportHeaderSection1 (6) and H_TYPE_2 (8), even though this
            ' property is declared first. Declaration order here does not follow section order, so
            ' check the index, not the position in this file.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
    ''' <summary>
    ''' Index 0 is the first section in the report definition. Unlike its neighbours, this property
    ''' has no summary block.
    ''' </summary>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The lowest index used. The header sections run 0 to 6 in the order H_NONE, H_LOGO_1,
            ' H_LOGO_2, H_LETTER_HEAD, H_SPACE_1, H_TYPE_1, ReportHeaderSection1.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The two logo sections are adjacent, at 1 and 2.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Letterhead is index 3, after both logo sections.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

    <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
            Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' H_SPACE_1 is at 4, but H_SPACE_2 is at 9. The two spacers are not adjacent.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property



    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' H_TYPE_2 is index 8, three positions after H_TYPE_1 (5), with ReportHeaderSection1
            ' and REP_NAME between them.
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 9 follows H_TYPE_2 directly.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' H_TYPE_1 is declared after H_TYPE_2 but has the lower index, 5.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 6 lies between H_TYPE_1 and REP_NAME.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Indices 10 to 14 are PageHeaderSection2, Section2, Section3, DetailSection2 and
            ' Section4, in that order.
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
            Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
            Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The detail section is at 13, between Section3 (12) and Section4 (14).
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
            Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
           DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
     Public ReadOnly Property ReportFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The footer names are not numbered in index order. Indices 15 to 22 map to
            ' ReportFooterSection5, 7, 1, 9, 11, 10, 6, 8. The digit in a name does not give its
            ' position.
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
            Public ReadOnly Property ReportFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' ReportFooterSection1 is at 17, not at the start of the footer run (15).
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
            Public ReadOnly Property ReportFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
            Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

   <Browsable(False), _
            DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property ReportFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
 <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

    <Browsable(False), _
          DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Signature and employee blocks alternate from 23 to 32: SIGN_5, EMP_5, SIGN_4, EMP_4
            ' and so on down to SIGN_1, EMP_1. The number in the name falls as the index rises,
            ' and each SIGN_n is directly followed by its EMP_n.
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
     <Browsable(False), _
          DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_5 is at 24, one after SIGN_5 (23).
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

    <Browsable(False), _
           DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
     Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

  <Browsable(False), _
           DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
     Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(26)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

    <Browsable(False), _
            DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(27)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

    <Browsable(False), _
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(28)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

 <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(29)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
     <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(30)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

 <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' SIGN_1 is at 31, the last signature block by index.
            Return Me.ReportDefinition.Sections(31)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
     <Browsable(False), _
              DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_1 is at 32, the last employee block.
            Return Me.ReportDefinition.Sections(32)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>

    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 33 is the highest section index used here. Removing any earlier section from
            ' the .rpt would shift this one down.
            Return Me.ReportDefinition.Sections(33)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter_Pn reads ParameterFields(n - 1). For example, P1 is index 0 and P19 is
            ' index 18. Keep this off-by-one when adding or renaming parameters.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
        DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            ' P2 is index 1, following the same n - 1 rule.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
                 DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
                DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
                DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
                 DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
            DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
                DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
                 DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
                 DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
     <Browsable(False), _
             DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            ' P11 is index 10.
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
             DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property


    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
          DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other parameter properties, this one has no summary block. It still follows the n
    ''' - 1 rule.
    ''' </summary>
    <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            ' P14 is index 13.
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
    <Browsable(False), _
    DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
 <Browsable(False), _
            DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property

    '''<summary>
    '''Gets the Report Information
    '''</summary>
    '''<remarks>
    '''This property gets its values from the .rpt file.
    '''</remarks>
     <Browsable(False), _
         DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            ' P19 is index 18, the last of the nineteen parameters, so valid indices run 0 to 18.
            ' A parameter added to the .rpt needs a new property at index 19.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property

End Class


''' <summary>
''' Uses the report.bmp image found alongside the ExportOptions type as the toolbox icon for this
''' component.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AP_IN_GL_NAME_1_DISC
    Inherits Component
    Implements ICachedReport

    ''' <summary>
    ''' Always True. The empty setter discards assignments, so caching cannot be switched off
    ''' through this property.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Always False, and assignments are discarded. Database logon information is not marked as
    ''' shared between cached copies.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Fixed to the library's default timeout. The setter ignores the value passed in.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh report instance on every call. No instance is kept or reused here.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' Each call loads its own DORVOLIO_AP_IN_GL_NAME_1_DISC, so changes made to one returned
        ' report do not touch the others.
        Dim rpt As New DORVOLIO_AP_IN_GL_NAME_1_DISC
        ' Gives the new report the same Site as this component, so it belongs to the same
        ' container. When the component is not sited, Site is Nothing.
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' The request argument is never read.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        ' Always returns Nothing. No custom cache key is produced, whatever request is passed in.
        Return key
    End Function

End Class
