Option Strict On
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

''' <summary>
''' Typed wrapper around the embedded DORVOLIO_AP_IN_GL_NAME_2.rpt. Every section and parameter property
''' below looks up its object by position, so this class and the .rpt layout have to change
''' together.
''' </summary>
Public Class DORVOLIO_AP_IN_GL_NAME_2
    Inherits ReportClass

    ''' <summary>
    ''' Always returns the fixed file name. Assignments are ignored, so the report cannot be pointed
    ''' at another resource through this property.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' The returned string is the tail of FullResourceName, and neither literal is built
            ' from the other, so renaming the embedded .rpt means editing both strings together.
            Return "DORVOLIO_AP_IN_GL_NAME_2.rpt"
        End Get
        Set(ByVal Value As String)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always True. Assignments are ignored.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Because the getter returns a constant and the setter body is empty, a subclass that
            ' needs a different value has to override the property again, since assigning to it
            ' has no effect.
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Namespace "DORVOLIO" plus the file name. This has to match the manifest name of the embedded
    ''' .rpt, or the report definition will not be found when the report loads.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' This literal equals the string "DORVOLIO." followed by the ResourceName value. A
            ' rename of the .rpt or a change to the manifest prefix has to be reflected here by
            ' hand, because nothing checks the two against each other at compile time.
            Return "DORVOLIO.DORVOLIO_AP_IN_GL_NAME_2.rpt"
        End Get
        Set(ByVal Value As String)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Section properties are zero-based positions in ReportDefinition.Sections, 0 through 33,
    ''' which makes 34 sections in all. Adding, removing or reordering sections in the .rpt shifts
    ''' every later index. The property names then point at the wrong band without any error. The
    ''' attributes keep these lookups out of the property grid and out of designer-serialized code,
    ''' since there is nothing to persist.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Nothing is cached in this class. Every get goes back through Me.ReportDefinition and
            ' indexes the Sections collection again, so the band returned is whatever currently
            ' sits at that position.
            Return Me.ReportDefinition.Sections(CInt(0))
        End Get
    End Property

    ''' <summary>
    ''' Each section property's index equals the number of section properties declared above it in
    ''' this class. That gives a quick check after editing: H_NONE has none above it and is 0, and
    ''' SIGN_5 has 23 above it and is 23.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' CInt applied to an Integer literal converts nothing. The index is a fixed constant,
            ' and a bad value only shows up when the collection is indexed.
            Return Me.ReportDefinition.Sections(CInt(1))
        End Get
    End Property

    ''' <summary>
    ''' H_LOGO_1 and H_LOGO_2 are neighbours at 1 and 2. If a band is inserted between them in the
    ''' .rpt, H_LOGO_1 stays correct, but H_LOGO_2 and every property after it point one band too
    ''' early.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(2))
        End Get
    End Property

    ''' <summary>
    ''' Index 3 sits between the two logo bands and the first spacer, H_SPACE_1 at 4.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(3))
        End Get
    End Property

    ''' <summary>
    ''' The _1 and _2 suffixes do not mean adjacent indices. H_SPACE_1 is 4 and H_SPACE_2 is 9, with
    ''' four other section properties between them.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(4))
        End Get
    End Property

    ''' <summary>
    ''' Likewise, H_TYPE_1 is 5 and H_TYPE_2 is 8, separated by ReportHeaderSection1 at 6 and
    ''' REP_NAME at 7.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(5))
        End Get
    End Property
    ''' <summary>
    ''' This property's name carries a 1, but its index is 6. Only the number passed to Sections
    ''' decides which band is returned.
    ''' </summary>
    <Browsable(False)> _
     <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(6))
        End Get
    End Property

    ''' <summary>
    ''' REP_NAME is a Section, not a text value. Anything placed on the report inside this band is
    ''' reached through the returned Section's objects.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(7))
        End Get
    End Property

    ''' <summary>
    ''' Index 8. Reordering H_TYPE_2 and REP_NAME in the .rpt would swap what these two properties
    ''' return, and no error would be raised.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(8))
        End Get
    End Property

    ''' <summary>
    ''' Index 9 closes the run of H_ bands that starts at H_NONE, apart from the named sections at 6
    ''' and 7.
    ''' </summary>
    <Browsable(False)> _
       <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(9))
        End Get
    End Property

    ''' <summary>
    ''' This property is named with a 2 but sits at index 10, directly after H_SPACE_2.
    ''' </summary>
    <Browsable(False)> _
     <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
      Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(10))
        End Get
    End Property

    ''' <summary>
    ''' Section2, Section3 and Section4 are at 11, 12 and 14, with DetailSection2 at 13 between
    ''' them, and Section5 is 33. The digit in these names does not track the index.
    ''' </summary>
    <Browsable(False)> _
       <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(11))
        End Get
    End Property

    ''' <summary>
    ''' Index 12. Deleting Section2 from the .rpt would make this property return the band that
    ''' DetailSection2 expects, and so on down the list.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(12))
        End Get
    End Property

    ''' <summary>
    ''' DetailSection2 is index 13, one below Section4, even though the name suggests a second
    ''' detail band rather than a position.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(13))
        End Get
    End Property

    ''' <summary>
    ''' Index 14 is the last property before the ReportFooterSection run, which fills 15 through 22.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' As with the others, reading this property repeats the ReportDefinition lookup on
            ' each access, so holding on to the returned Section is up to the caller.
            Return Me.ReportDefinition.Sections(CInt(14))
        End Get
    End Property

    ''' <summary>
    ''' Footer names do not follow index order. For example, ReportFooterSection5 is 15,
    ''' ReportFooterSection1 is 17 and ReportFooterSection10 is 20. Use the index, not the suffix,
    ''' to find a band.
    ''' </summary>
    <Browsable(False)> _
      <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(15))
        End Get
    End Property

    ''' <summary>
    ''' ReportFooterSection7 is 16, directly after ReportFooterSection5 at 15. Suffixes 5 and 7 are
    ''' adjacent here, while suffix 6 is much later at 21.
    ''' </summary>
    <Browsable(False)> _
       <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(16))
        End Get
    End Property

    ''' <summary>
    ''' Index 17. Code that loops over the footer properties by name suffix will visit bands out of
    ''' layout order.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(17))
        End Get
    End Property

    ''' <summary>
    ''' ReportFooterSection9 at 18 comes before ReportFooterSection11 at 19 and
    ''' ReportFooterSection10 at 20.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property ReportFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(18))
        End Get
    End Property

    ''' <summary>
    ''' Index 19. The suffix 11 is the highest among the footer names, but this is not the last
    ''' footer band.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(19))
        End Get
    End Property

    ''' <summary>
    ''' Index 20. The lookup is purely positional, so the mismatch between the suffix and the index
    ''' has no effect on which band is returned.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(20))
        End Get
    End Property

    ''' <summary>
    ''' ReportFooterSection6 is 21, five places after ReportFooterSection7.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(21))
        End Get
    End Property

    ''' <summary>
    ''' ReportFooterSection8 is 22, the last footer index, immediately before SIGN_5 at 23.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property ReportFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(22))
        End Get
    End Property

    ''' <summary>
    ''' Signature blocks come as SIGN_n / EMP_n pairs at indices 23 to 32, numbered downward from 5
    ''' to 1. For example, SIGN_5 is 23, EMP_5 is 24 and SIGN_1 is 31.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Each SIGN_n property is at an odd index and each EMP_n at the even index after it.
            ' The rule is SIGN_n = 33 − 2n and EMP_n = 34 − 2n, so SIGN_3 is 27 and EMP_3 is 28.
            Return Me.ReportDefinition.Sections(CInt(23))
        End Get
    End Property

    ''' <summary>
    ''' EMP_5 is 24. Swapping the order of a SIGN/EMP pair in the .rpt would swap what the two
    ''' properties return.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(24))
        End Get
    End Property

    ''' <summary>
    ''' SIGN_4 is 33 − 8 = 25.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(25))
        End Get
    End Property

    ''' <summary>
    ''' EMP_4 is 34 − 8 = 26.
    ''' </summary>
    <Browsable(False)> _
           <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(26))
        End Get
    End Property

    ''' <summary>
    ''' SIGN_3 at 27 is the middle pair of the five.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(27))
        End Get
    End Property

    ''' <summary>
    ''' EMP_3 is 28. Removing one pair from the .rpt would shift both remaining members of every
    ''' later pair by two.
    ''' </summary>
    <Browsable(False)> _
       <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(28))
        End Get
    End Property

    ''' <summary>
    ''' SIGN_2 is 33 − 4 = 29.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(29))
        End Get
    End Property

    ''' <summary>
    ''' EMP_2 is 34 − 4 = 30.
    ''' </summary>
    <Browsable(False)> _
     <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(30))
        End Get
    End Property

    ''' <summary>
    ''' SIGN_1 at 31 is the last signature band, even though it carries the lowest number.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(31))
        End Get
    End Property

    ''' <summary>
    ''' EMP_1 is 34 − 2 = 32, which leaves only Section5 at 33 after it.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(CInt(32))
        End Get
    End Property

    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Last section. An index above 33 would fail at run time, not at compile time.
            Return Me.ReportDefinition.Sections(CInt(33))
        End Get
    End Property


    ''' <summary>
    ''' Parameter_Pn returns ParameterFields(n - 1). For example, Parameter_P1 is index 0 and
    ''' Parameter_P19 is index 18. The fields are matched by position, not by name. A parameter
    ''' added or removed in the .rpt moves every later one, and callers would then set values on the
    ''' wrong field.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Parameters come from Me.DataDefinition, not ReportDefinition. Each get reindexes
            ' ParameterFields, and nothing is stored in this class.
            Return Me.DataDefinition.ParameterFields(CInt(0))
        End Get
    End Property

    ''' <summary>
    ''' The returned type is the IParameterField interface from CrystalDecisions.Shared, so callers
    ''' work with the field through that interface rather than a concrete engine type.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(1))
        End Get
    End Property

    ''' <summary>
    ''' Index 2. Unlike the section names, the parameter suffixes stay exactly one above the index
    ''' all the way through.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(2))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P4 is 4 − 1 = 3.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(3))
        End Get
    End Property

    ''' <summary>
    ''' Reading this property only fetches the field. Assigning a parameter value is a separate step
    ''' for the caller.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(4))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P6 is 6 − 1 = 5.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(5))
        End Get
    End Property

    ''' <summary>
    ''' Index 6. The attributes keep this lookup out of the property grid, like every other property
    ''' here.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(6))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P8 is 8 − 1 = 7.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(7))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P9 is index 8, the last single-digit suffix.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(8))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P10 is 10 − 1 = 9. The two-digit suffix does not change the rule.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(9))
        End Get
    End Property

    ''' <summary>
    ''' Index 10. If the .rpt gains a parameter ahead of this one, this property returns the field
    ''' that was Parameter_P10.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(10))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P12 is 12 − 1 = 11.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(11))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P13 is 13 − 1 = 12.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(12))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P14 is 13.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(13))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P15 is 14.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(14))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P16 is 15.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(15))
        End Get
    End Property

    ''' <summary>
    ''' Parameter_P17 is 16.
    ''' </summary>
    <Browsable(False)> _
        <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(16))
        End Get
    End Property
    ''' <summary>
    ''' Parameter_P18 is 17, one before the last parameter field.
    ''' </summary>
    <Browsable(False)> _
       <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(CInt(17))
        End Get
    End Property
    <Browsable(False)> _
      <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            ' Nineteenth and last parameter field. Indices run from 0 to 18.
            Return Me.DataDefinition.ParameterFields(CInt(18))
        End Get
    End Property
End Class

''' <summary>
''' Toolbox icon is the "report.bmp" resource looked up in the assembly that defines ExportOptions.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedDORVOLIO_AP_IN_GL_NAME_2
    Inherits Component
    Implements ICachedReport

    ''' <summary>
    ''' Always True. Assignments are ignored, so caching cannot be switched off on an instance.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' The getter ignores any stored state. A subclass that needs a different value must
            ' override this property, because assignment does nothing.
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always False. Assignments are ignored.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Fixed False. As with IsCacheable, only an override can change the value this
            ' component reports through ICachedReport.
            Return False
        End Get
        Set(ByVal Value As Boolean)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Always the library default timeout. Assignments are ignored, so a different lifetime needs
    ''' an override.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' The constant is read on every get, so the value follows
            ' CachedReportConstants.DEFAULT_TIMEOUT in the referenced Crystal assembly and is not
            ' fixed when this component is constructed.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh report on every call. Any reuse of instances is left to the caller of this
    ''' method.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' The new report finds its definition through the resource names on
        ' DORVOLIO_AP_IN_GL_NAME_2. If those do not match the embedded .rpt, failure shows up when
        ' the report loads, not here.
        Dim rpt As New DORVOLIO_AP_IN_GL_NAME_2()
        ' Hands this component's Site to the new report, so it sees the same container context as
        ' the component that created it.
        rpt.Site = Me.Site
        ' The report is returned as ReportDocument, the type ICachedReport declares. Callers who
        ' want the typed section and parameter properties must cast back to
        ' DORVOLIO_AP_IN_GL_NAME_2.
        Return rpt
    End Function

    ''' <summary>
    ''' Returns Nothing on every call. The request is not used to build a key.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The key is declared as String and never assigned, so the result is Nothing whatever
        ' request holds, including when request itself is Nothing.
        Dim key As String = Nothing
        Return key
    End Function

End Class
