Imports System.ComponentModel

''' <summary>
''' Typed wrapper around the embedded report layout. Every section and parameter accessor below
''' finds its item by position, not by name. The layout and this class must therefore change
''' together: adding, removing or reordering a section or parameter in the layout silently shifts
''' what each property returns. Browsable(False) keeps each accessor out of the property grid, and
''' DesignerSerializationVisibility.Hidden keeps it out of code the designer writes.
''' </summary>
Public Class DORVOLIO_AR_IN_GL_NAME_2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' This setter and the setters of the two properties below discard the value. These names are
    ''' fixed at build time, so the report cannot be pointed at another layout file at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' Must match the file name of the layout embedded in the assembly. Renaming the file
            ' without changing this string leaves the report unable to find its definition.
            Return "DORVOLIO_AR_IN_GL_NAME_2.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed to True; any value assigned is ignored.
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
    ''' Namespace-qualified form of ResourceName. The prefix must track the namespace declared
    ''' above, so moving the class to another namespace or renaming the file means editing both
    ''' strings.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' Example: namespace DORVOLIO plus file DORVOLIO_AR_IN_GL_NAME_2.rpt gives this exact
            ' string.
            Return "DORVOLIO.DORVOLIO_AR_IN_GL_NAME_2.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Definition of the report section H_NONE
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections are numbered in layout order from 0, and this class maps 36 of them, 0
            ' through 35. An index past the last section in the layout fails instead of returning
            ' a section.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section H_LOGO_1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section H_LOGO_2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section H_LETTER_HEAD
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section H_SPACE_1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section H_TYPE_1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportHeaderSection1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 6 falls between the H_ sections, so the index, not the name, tells where a
            ' section sits in the page flow.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section REP_NAME
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section H_TYPE_2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section H_SPACE_2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section PageHeaderSection2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' PageHeaderSection2 at 10 and the SectionN properties at 11, 12, 14 and 35 carry
            ' numbers unrelated to their positions.
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section Section2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section Section3
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section DetailSection2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The only detail section mapped here, between Section3 and Section4. Moving it shifts
            ' every footer and signature index after it.
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section Section4
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection5
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The numbers in the ReportFooterSection names do not follow their positions. Footers
            ' 5, 7, 9, 1, 11, 10, 6, 3, 8 and 2 occupy indexes 15 through 24 in that order. Find a
            ' footer by its index here, not by the digit in its name.
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection7
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection9
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection11
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection10
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection6
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection3
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection8
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section ReportFooterSection2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section SIGN_5
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The five signature blocks run in descending order, SIGN_5 down to SIGN_1, from index
            ' 25 to 34. Each one is followed directly by its EMP_ section. Inserting a block
            ' anywhere in this run shifts every pair after it by two.
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section EMP_5
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(26)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section SIGN_4
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(27)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section EMP_4
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(28)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section SIGN_3
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(29)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section EMP_3
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(30)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section SIGN_2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(31)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section EMP_2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(32)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section SIGN_1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(33)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section EMP_1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' EMP_1 at 34 closes the signature run; SIGN_1 sits just before it at 33.
            Return Me.ReportDefinition.Sections(34)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report section Section5
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Last mapped section. A section added after it in the layout gets index 36 and has no
            ' accessor until one is written here.
            Return Me.ReportDefinition.Sections(35)
        End Get
    End Property

    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P1
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameter Pn lives at index n minus one, so P1 is 0, P10 is 9 and P19 is 18. These
            ' indexes must stay in step with the order of the parameter fields in the layout. A
            ' reordered field makes these properties return the wrong prompt, and a deleted one
            ' makes the higher ones fail on an index past the end.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P2
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P3
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P4
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P5
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P6
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P7
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P8
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P9
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P10
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P11
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P12
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P13
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P14
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P15
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P16
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P17
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P18
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property


    ''' <summary>
    ''' Definition of the report prompt fields for the report parameter P19
    ''' </summary>

    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            ' Highest mapped parameter. With nineteen fields the valid indexes are 0 to 18, and a
            ' twentieth field in the layout has no accessor here.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property

End Class
