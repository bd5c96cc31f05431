Imports System.ComponentModel

''' <summary>
''' Report class bound to an embedded .rpt template. All section and parameter lookups below are by
''' position, so they stay correct only while the template keeps the same order.
''' </summary>
Public Class DORVOLIO_AP_IN_IN_NAME_2_DISC_A5
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Overriding the base property lets the class supply its template name as a constant. Reading
    ''' it after any assignment still returns the same string, because nothing is stored.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            ' Must match the embedded template's file name. The setter ignores assignments, so
            ' this name cannot be changed at run time.
            Return "DORVOLIO_AP_IN_IN_NAME_2_DISC_A5.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The value exists only in the getter. The Set block is there because an Overrides property in
    ''' Visual Basic must keep the base property's read-write form, not because anything is saved.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            ' Fixed at True. Assignments are ignored.
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The part after the "DORVOLIO." prefix must stay identical to the string ResourceName
    ''' returns. Both name the same .rpt, so editing one without the other leaves the two properties
    ''' giving different names.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            ' Manifest name of the embedded template, with the namespace prefix. Renaming the
            ' namespace or moving the .rpt without changing this string stops the template from
            ' loading.
            Return "DORVOLIO.DORVOLIO_AP_IN_IN_NAME_2_DISC_A5.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

#Region "Section Fields"
    ''' <summary>
    ''' Attributes keep these section accessors out of the property grid and out of designer
    ''' serialization. Each one returns a fixed index into ReportDefinition.Sections.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_NONE() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 0 is the first section in the template. The template has 34 sections, indexed
            ' 0 to 33.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 1, directly after H_NONE. Nothing is cached between calls: each read walks
            ' ReportDefinition.Sections again, so the object returned comes from the definition
            ' loaded at that moment.
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LOGO_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 2. If a section is inserted in the template before this point, every accessor
            ' from here down moves by one. Each property would then return its neighbour, with no
            ' error while the index is still in range.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_LETTER_HEAD() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 3. Any change a caller makes through this property applies to whatever section
            ' sits fourth in the template.
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 4. H_SPACE_2, the other accessor with this prefix, is at index 9, five
            ' positions later.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 5. H_TYPE_1 and H_TYPE_2 are not adjacent: ReportHeaderSection1 and REP_NAME,
            ' at 6 and 7, sit between this one and H_TYPE_2 at 8.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 6. It comes after the six H_ prefixed sections at 0 to 5, so the order of the
            ' names in this region does not follow their prefixes.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property REP_NAME() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 7, between ReportHeaderSection1 and H_TYPE_2. Like every accessor here, it
            ' returns a Section object and not any value shown inside it.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_TYPE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 8, three positions after H_TYPE_1 at 5.
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property H_SPACE_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 9, the last accessor with the H_ prefix. From index 10 on, the names use the
            ' Section, footer, SIGN and EMP forms.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 10. From here to 14 the names mix plain Section and DetailSection2, so check
            ' the index before changing any of them.
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property

    ''' <summary>
    ''' The number in a property name is not its position. Section2 is index 11, Section3 is index
    ''' 12, Section4 is index 14 and Section5 is index 33.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Reads index 11. A caller who wants Section2 must use this property or Sections(11),
            ' not Sections(2), which returns H_LOGO_2.
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Reads index 12. Sections(3) would instead return H_LETTER_HEAD.
            Return Me.ReportDefinition.Sections(12)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DetailSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 13, between Section3 and Section4. As a result, the Section accessors at 11,
            ' 12 and 14 are not contiguous.
            Return Me.ReportDefinition.Sections(13)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 14, the last section before the run of footers that starts at 15.
            Return Me.ReportDefinition.Sections(14)
        End Get
    End Property

    ''' <summary>
    ''' Footer names are out of numeric order. Indexes 15 to 22 hold ReportFooterSection5, 7, 1, 9,
    ''' 11, 10, 6 and 8. Find a footer by its index, not by its number.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 15. Sections(5) is H_TYPE_1, so for this footer the number in the name and the
            ' index differ by ten.
            Return Me.ReportDefinition.Sections(15)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 16, the second footer position, though the name carries 7.
            Return Me.ReportDefinition.Sections(16)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 17. Footer 1 comes third in this run, after footers 5 and 7.
            Return Me.ReportDefinition.Sections(17)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 18, the fourth footer position.
            Return Me.ReportDefinition.Sections(18)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 19. The highest footer number is not at the last footer index: footers 10, 6
            ' and 8 follow it.
            Return Me.ReportDefinition.Sections(19)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 20, so footer 10 sits directly after footer 11.
            Return Me.ReportDefinition.Sections(20)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 21, the seventh of the eight footer positions.
            Return Me.ReportDefinition.Sections(21)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 22, the last footer. Index 23 begins the SIGN and EMP pairs.
            Return Me.ReportDefinition.Sections(22)
        End Get
    End Property

    ''' <summary>
    ''' The five signature blocks run from 5 down to 1 across indexes 23 to 32. Each SIGN_n is
    ''' followed directly by EMP_n. Adding or removing a block shifts every index after it.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 23. For block n, the SIGN index is 33 − 2n and the EMP index is 34 − 2n. For n
            ' = 5 that gives 23 and 24.
            Return Me.ReportDefinition.Sections(23)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 24, from 34 − 2n with n = 5. It is always one past SIGN_5.
            Return Me.ReportDefinition.Sections(24)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 25, that is 33 − 2 × 4.
            Return Me.ReportDefinition.Sections(25)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 26, that is 34 − 2 × 4.
            Return Me.ReportDefinition.Sections(26)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 27 for block 3, the middle pair of the five.
            Return Me.ReportDefinition.Sections(27)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 28, one past SIGN_3.
            Return Me.ReportDefinition.Sections(28)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 29, that is 33 − 2 × 2.
            Return Me.ReportDefinition.Sections(29)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 30, one past SIGN_2.
            Return Me.ReportDefinition.Sections(30)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SIGN_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 31, that is 33 − 2 × 1. The block numbered 1 sits last among the pairs.
            Return Me.ReportDefinition.Sections(31)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EMP_1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 32, the final EMP section. Only Section5 follows it.
            Return Me.ReportDefinition.Sections(32)
        End Get
    End Property

    ''' <summary>
    ''' Index 33 is the largest index any accessor in this class reads. Section5 therefore fixes the
    ''' smallest section count these properties can work with.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Last section. A template with fewer than 34 sections makes this lookup fail.
            Return Me.ReportDefinition.Sections(33)
        End Get
    End Property

#End Region

#Region "Parameter Fields"
    ''' <summary>
    ''' Parameters are also looked up by position, offset by one. Parameter_Pn reads index n - 1, so
    ''' P1 is 0 and P19 is 18. The caller must supply values in the template's parameter order.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P1() As CrystalDecisions.Shared.IParameterField
        Get
            ' Reads ParameterFields(0) and returns it as the IParameterField interface. As with
            ' sections, nothing is cached, so each call goes through the current DataDefinition.
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P2() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 1. A value given through P2 reaches whichever parameter the template lists
            ' second, whatever that parameter is called.
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P3() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 2 for P3.
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P4() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 3. Reordering the template's parameters changes which field this returns, with
            ' no error while the index is still in range.
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P5() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 4 for P5.
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P6() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 5 for P6.
            Return Me.DataDefinition.ParameterFields(5)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P7() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 6 for P7, which is 7 − 1.
            Return Me.DataDefinition.ParameterFields(6)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P8() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 7 for P8.
            Return Me.DataDefinition.ParameterFields(7)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P9() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 8 for P9, the last single-digit accessor.
            Return Me.DataDefinition.ParameterFields(8)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P10() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 9. From P10 on, the number in the name has two digits, but the same n − 1 rule
            ' applies.
            Return Me.DataDefinition.ParameterFields(9)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P11() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 10 for P11.
            Return Me.DataDefinition.ParameterFields(10)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P12() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 11 for P12.
            Return Me.DataDefinition.ParameterFields(11)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P13() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 12 for P13.
            Return Me.DataDefinition.ParameterFields(12)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P14() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 13 for P14.
            Return Me.DataDefinition.ParameterFields(13)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P15() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 14 for P15.
            Return Me.DataDefinition.ParameterFields(14)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P16() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 15 for P16.
            Return Me.DataDefinition.ParameterFields(15)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P17() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 16 for P17.
            Return Me.DataDefinition.ParameterFields(16)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P18() As CrystalDecisions.Shared.IParameterField
        Get
            ' Index 17, for the second-to-last parameter accessor.
            Return Me.DataDefinition.ParameterFields(17)
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Parameter_P19() As CrystalDecisions.Shared.IParameterField
        Get
            ' Nineteenth and last parameter. This assumes the template defines at least nineteen
            ' parameter fields.
            Return Me.DataDefinition.ParameterFields(18)
        End Get
    End Property

#End Region

End Class
